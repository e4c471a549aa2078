Imports System.Security.Principal
Imports System.Text.RegularExpressions
Imports System.Web.Security
Imports Brinofen.BusinessObjects
Imports Brinofen.Data

''' <summary>Users of the system (each tied to an employee) and their sign-in names and passwords.</summary>
Public Class UserService

    Private Shared Function ReadUser(ByVal reader As IDataReader) As BusinessUser
        Dim user As BusinessUser
        Using reader
            user = If(reader.Read(), New BusinessUser(reader), Nothing)
        End Using
        ' The tasks that the user's groups grant, as HasPermission reads them.
        If user IsNot Nothing Then
            Dim permission As Permission = GroupUserService.GetPermissionByUserId(user.UserID)
            user.PermittedTasks.AddRange(Enumerable.Range(0, permission.Usage.Length * 64).Where(Function(task) permission.HasPermission(CType(task, Permission.Task))))
        End If
        Return user
    End Function

    Private Shared Function ReadUsers(ByVal reader As IDataReader) As BusinessUserList
        Dim users As New BusinessUserList
        Using reader
            While reader.Read()
                users.Add(New BusinessUser(reader))
            End While
        End Using
        Return users
    End Function

    Public Shared Function GetByUserID_Reader(ByVal userID As Long) As BusinessUser
        Return ReadUser(UserData.qryMMSUser_GetByUserID_Reader(userID))
    End Function

    Public Shared Function GetByUserName(ByVal userName As String) As BusinessUser
        Return ReadUser(UserData.qryMMSUser_GetByUserName_Reader(userName))
    End Function

    Public Shared Function GetByEmployeeID(ByVal employeeID As Long) As BusinessUser
        Return ReadUser(UserData.qryMMSUser_GetByEmployeeID_Reader(employeeID))
    End Function

    Public Shared Function GetByFullName(ByVal fullName As String) As BusinessUser
        Return ReadUser(UserData.qryMMSUser_GetByFullName_Reader(fullName))
    End Function

    Public Shared Function GetUserByPersonId(ByVal personID As Long) As BusinessUser
        Return ReadUser(UserData.qryMMSUser_GetByPersonID_Reader(personID))
    End Function

    ''' <summary>The users of the entity's employees.</summary>
    Public Shared Function GetUserList(ByVal entityID As Long) As BusinessUserList
        Return ReadUsers(UserData.qryMMSUser_ListByEntityID_Reader(entityID))
    End Function

    ''' <summary>Like GetUserList, with users that are no longer active.</summary>
    Public Shared Function ListAllUsersByEntity(ByVal entityID As Long) As BusinessUserList
        Return ReadUsers(UserData.qryMMSUser_ListAllByEntityID_Reader(entityID))
    End Function

    ''' <summary>The first and last name of the employee with the POS ID name at the entity; the POS ID name when none has it.</summary>
    Public Shared Function GetClerkNameByPOSIDName(ByVal entityID As Long, ByVal posIdName As String) As String
        Dim user As BusinessUser = GetByEmployeeID(EmployeeService.GetEmployeeIdFromPOSIdName(posIdName, entityID))
        Return If(user Is Nothing, posIdName, user.FirstName & " " & user.LastName)
    End Function

    Public Shared Function GetEmailByUserID(ByVal userID As Long, ByVal defaultEmail As String) As String
        Dim email As Object = UserData.qryMMSUser_GetEmailByUserID_Scalar(userID)
        If email Is Nothing OrElse IsDBNull(email) OrElse CStr(email).Trim() = "" Then Return defaultEmail
        Return CStr(email)
    End Function

    Public Shared Function GetEmployeesByEmployeeNumber(ByVal employeeNumber As String, ByVal entityID As Long) As EmployeeList
        Dim employees As EmployeeList
        Using reader As IDataReader = UserData.qryMMSUser_GetByEmployeeNumber_Reader(employeeNumber, entityID)
            employees = New EmployeeList(reader)
        End Using
        For Each employee As Employee In employees
            employee.EntityUserList = EntityUserService.GetEntityUsers_ByUserID(employee.UserID)
        Next
        Return employees
    End Function

    ''' <summary>Zero when no employee at the entity (any entity for 0) has the number.</summary>
    Public Shared Function GetEmployeeIDByEmployeeNumber(ByVal employeeNumber As String, ByVal entityID As Long) As Long
        Dim user As BusinessUser = ListUsersByEmployeeNumber(employeeNumber, entityID).FirstOrDefault()
        Return If(user Is Nothing, 0L, user.EmployeeID)
    End Function

    Friend Shared Function ListUsersByEmployeeNumber(ByVal employeeNumber As String, ByVal entityID As Long) As BusinessUserList
        Return ReadUsers(UserData.qryMMSUser_GetByEmployeeNumber_Reader(employeeNumber, entityID))
    End Function

    Public Shared Function GetEmployeeByEmployeeID(ByVal employeeID As Long) As Employee
        Using reader As IDataReader = UserData.qryMMSUser_GetEmployeeByEmployeeID_Reader(employeeID)
            Return New EmployeeList(reader).FirstOrDefault()
        End Using
    End Function

    ''' <summary>Whether a user other than userID already has the name.</summary>
    Public Shared Function CheckUserNameExists(ByVal userName As String, ByVal userID As Long) As Boolean
        Dim user As BusinessUser = GetByUserName(userName)
        Return user IsNot Nothing AndAlso user.UserID <> userID
    End Function

    ''' <summary>The name itself when free, else the name followed by the lowest number that makes it free.</summary>
    Public Shared Function GetUniqueUserName(ByVal userName As String) As String
        Dim candidate As String = userName
        Dim suffix As Integer = 1
        While CheckUserNameExists(candidate, 0L)
            candidate = userName & suffix
            suffix += 1
        End While
        Return candidate
    End Function

    ''' <summary>First name and last name run together, letters and digits only; the POS ID and entity when both are empty.</summary>
    Public Shared Function GetUniqueUserName(ByVal firstName As String, ByVal lastName As String, ByVal posID As Object, ByVal entityID As Long) As String
        Dim name As String = Regex.Replace(firstName & lastName, "[^A-Za-z0-9]", "").ToLowerInvariant()
        If name = "" Then name = String.Format("user{0}_{1}", posID, entityID)
        Return GetUniqueUserName(name)
    End Function

    ''' <summary>"" when the name can be used, else why not. Sign-in names take no commas and at most 256 characters.</summary>
    Public Shared Function ValidateTextForUserName(ByVal userName As String) As String
        If userName.Contains(",") Then Return "User names cannot contain commas"
        If userName.Trim() <> userName Then Return "User names cannot start or end with a space"
        If userName.Length > 256 Then Return "User names cannot be longer than 256 characters"
        Return ""
    End Function

    ''' <summary>"" when the password meets the membership provider's rules, else the rule it breaks.</summary>
    Public Shared Function ValidateTextForUserPassword(ByVal password As String, ByVal provider As MembershipProvider) As String
        If password.Length < provider.MinRequiredPasswordLength Then
            Return String.Format("Passwords must be at least {0} characters long", provider.MinRequiredPasswordLength)
        End If
        If password.Count(Function(c) Not Char.IsLetterOrDigit(c)) < provider.MinRequiredNonAlphanumericCharacters Then
            Return String.Format("Passwords must contain at least {0} non-alphanumeric characters", provider.MinRequiredNonAlphanumericCharacters)
        End If
        If Not String.IsNullOrEmpty(provider.PasswordStrengthRegularExpression) AndAlso Not Regex.IsMatch(password, provider.PasswordStrengthRegularExpression) Then
            Return "The password does not meet the password strength rules"
        End If
        Return ""
    End Function

    Public Shared Function ValidateUserNameAndPassword(ByVal userName As String, ByVal password As String) As Boolean
        Return Membership.ValidateUser(userName, password)
    End Function

    ''' <summary>Runs the current thread as the named user, for work done outside a web request (queues, tasks).</summary>
    Public Shared Sub LogonNonWeb(ByVal userName As String)
        Threading.Thread.CurrentPrincipal = New GenericPrincipal(New GenericIdentity(userName), New String() {})
    End Sub

End Class
