' Stands in for the ASP.NET membership providers that the web application configures (a sign-in
' service, not rebuilt here). A host names it under <system.web><membership><providers>, as the
' default provider and as MxExternalMembershipProvider; its users are the "users" attribute of its
' <add> element, "name:password" pairs separated by ";". The password rules come from the same
' entry's standard attributes (minRequiredPasswordLength, minRequiredNonalphanumericCharacters,
' passwordStrengthRegularExpression). Only the members that the program calls do work.
Imports System.Collections.Specialized
Imports System.Web.Security

Namespace Global.Brinofen.Stubs

    Public Class ConfigMembershipProvider
        Inherits MembershipProvider

        Private ReadOnly _passwords As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        Private _minRequiredPasswordLength As Integer = 7
        Private _minRequiredNonAlphanumericCharacters As Integer = 1
        Private _passwordStrengthRegularExpression As String = ""

        Public Overrides Sub Initialize(ByVal name As String, ByVal config As NameValueCollection)
            For Each pair As String In If(config("users"), "").Split(";"c)
                Dim parts As String() = pair.Split(New Char() {":"c}, 2)
                ' Users come from the "users" attribute, not a database: a pair without ":" is
                ' skipped, a repeated name keeps its last password, and names match in any case.
                If parts.Length = 2 Then _passwords(parts(0).Trim()) = parts(1)
            Next
            If config("minRequiredPasswordLength") IsNot Nothing Then _minRequiredPasswordLength = CInt(config("minRequiredPasswordLength"))
            If config("minRequiredNonalphanumericCharacters") IsNot Nothing Then _minRequiredNonAlphanumericCharacters = CInt(config("minRequiredNonalphanumericCharacters"))
            If config("passwordStrengthRegularExpression") IsNot Nothing Then _passwordStrengthRegularExpression = config("passwordStrengthRegularExpression")
            MyBase.Initialize(name, config)
        End Sub

        Public Overrides Function ValidateUser(ByVal username As String, ByVal password As String) As Boolean
            Dim known As String = Nothing
            ' A wrong password is not counted toward lockout, and no user is ever locked out or
            ' unapproved, unlike SqlMembershipProvider.
            Return username IsNot Nothing AndAlso _passwords.TryGetValue(username, known) AndAlso known = password
        End Function

        ''' <summary>
        ''' These rules are only reported here; since CreateUser and ChangePassword throw, no
        ''' password is ever checked against them.
        ''' </summary>
        Public Overrides ReadOnly Property MinRequiredPasswordLength As Integer
            Get
                Return _minRequiredPasswordLength
            End Get
        End Property

        Public Overrides ReadOnly Property MinRequiredNonAlphanumericCharacters As Integer
            Get
                Return _minRequiredNonAlphanumericCharacters
            End Get
        End Property

        Public Overrides ReadOnly Property PasswordStrengthRegularExpression As String
            Get
                Return _passwordStrengthRegularExpression
            End Get
        End Property

        ' Not called by the program.
        Public Overrides Property ApplicationName As String
            Get
                ' Reading ApplicationName throws in this stub, where the library's providers
                ' return the configured applicationName.
                Throw New NotSupportedException()
            End Get
            Set(ByVal value As String)
                Throw New NotSupportedException()
            End Set
        End Property
        Public Overrides ReadOnly Property EnablePasswordRetrieval As Boolean
            Get
                Throw New NotSupportedException()
            End Get
        End Property
        Public Overrides ReadOnly Property EnablePasswordReset As Boolean
            Get
                Throw New NotSupportedException()
            End Get
        End Property
        Public Overrides ReadOnly Property RequiresQuestionAndAnswer As Boolean
            Get
                Throw New NotSupportedException()
            End Get
        End Property
        Public Overrides ReadOnly Property MaxInvalidPasswordAttempts As Integer
            Get
                Throw New NotSupportedException()
            End Get
        End Property
        Public Overrides ReadOnly Property PasswordAttemptWindow As Integer
            Get
                Throw New NotSupportedException()
            End Get
        End Property
        Public Overrides ReadOnly Property RequiresUniqueEmail As Boolean
            Get
                Throw New NotSupportedException()
            End Get
        End Property
        Public Overrides ReadOnly Property PasswordFormat As MembershipPasswordFormat
            Get
                Throw New NotSupportedException()
            End Get
        End Property
        Public Overrides Function CreateUser(ByVal username As String, ByVal password As String, ByVal email As String, ByVal passwordQuestion As String, ByVal passwordAnswer As String, ByVal isApproved As Boolean, ByVal providerUserKey As Object, ByRef status As MembershipCreateStatus) As MembershipUser
            Throw New NotSupportedException()
        End Function
        Public Overrides Function ChangePasswordQuestionAndAnswer(ByVal username As String, ByVal password As String, ByVal newPasswordQuestion As String, ByVal newPasswordAnswer As String) As Boolean
            Throw New NotSupportedException()
        End Function
        Public Overrides Function GetPassword(ByVal username As String, ByVal answer As String) As String
            Throw New NotSupportedException()
        End Function
        Public Overrides Function ChangePassword(ByVal username As String, ByVal oldPassword As String, ByVal newPassword As String) As Boolean
            Throw New NotSupportedException()
        End Function
        Public Overrides Function ResetPassword(ByVal username As String, ByVal answer As String) As String
            Throw New NotSupportedException()
        End Function
        Public Overrides Sub UpdateUser(ByVal user As MembershipUser)
            Throw New NotSupportedException()
        End Sub
        Public Overrides Function UnlockUser(ByVal userName As String) As Boolean
            Throw New NotSupportedException()
        End Function
        Public Overrides Function GetUser(ByVal providerUserKey As Object, ByVal userIsOnline As Boolean) As MembershipUser
            Throw New NotSupportedException()
        End Function
        Public Overrides Function GetUser(ByVal username As String, ByVal userIsOnline As Boolean) As MembershipUser
            Throw New NotSupportedException()
        End Function
        Public Overrides Function GetUserNameByEmail(ByVal email As String) As String
            Throw New NotSupportedException()
        End Function
        Public Overrides Function DeleteUser(ByVal username As String, ByVal deleteAllRelatedData As Boolean) As Boolean
            Throw New NotSupportedException()
        End Function
        Public Overrides Function GetAllUsers(ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef totalRecords As Integer) As MembershipUserCollection
            Throw New NotSupportedException()
        End Function
        Public Overrides Function GetNumberOfUsersOnline() As Integer
            Throw New NotSupportedException()
        End Function
        Public Overrides Function FindUsersByName(ByVal usernameToMatch As String, ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef totalRecords As Integer) As MembershipUserCollection
            Throw New NotSupportedException()
        End Function
        Public Overrides Function FindUsersByEmail(ByVal emailToMatch As String, ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef totalRecords As Integer) As MembershipUserCollection
            Throw New NotSupportedException()
        End Function

    End Class

End Namespace
