#Region "Imports"
Imports System.Web.Security
Imports MMS.Utilities
Imports Brinofen.BusinessObjects
Imports Brinofen.Data
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling
#End Region

''' <summary>
''' Shared-only service that maps contact rows to Contact and ContactList objects through the
''' data-layer query helpers. Every data call runs inside a Try whose Catch hands the exception to
''' the "Service Policy" exception policy and rethrows only when that policy asks for it. When the
''' error is swallowed, the method returns the value it started with: Nothing for objects, -1 for
''' Insert, Update and the delete/insert calls, and 0 or False for scalars.
''' </summary>
Public Class ContactService

#Region "Public Methods"
    ''' <summary>
    ''' Returns the Contacts associated to this Module/ModuleID combination
    ''' </summary>
    ''' <param name="moduleCode">Module code (eg: entity/venue/product)</param>
    ''' <param name="moduleId">Module id (eg: ID for one venue)</param>
    ''' <returns>ContactList collection</returns>
    Public Shared Function ListByModuleCodeModuleId(ByVal moduleCode As String, ByVal moduleId As Long) As ContactList
        Dim cl As ContactList = Nothing
        Try
            ' The reader is disposed as soon as the ContactList constructor returns, so the rows
            ' are only available to that constructor. If the query returns no rows, the result is
            ' whatever ContactList builds from an empty reader, not Nothing.
            Using reader As IDataReader = qryMMSContact_ListByModuleCodeModuleID_Reader(moduleCode, moduleId, Nothing)
                cl = New ContactList(reader)
            End Using
        Catch ex As Exception
            ' A bare Throw keeps the original stack trace. When the policy returns False, cl stays
            ' Nothing and the caller gets Nothing instead of an exception.
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return cl
    End Function

    ''' <summary>
    ''' Only the first row is used. If there is no row, the method returns Nothing and skips the
    ''' permission lookup.
    ''' </summary>
    Public Shared Function GetByUserName(ByVal userName As String) As Contact
        Dim contact As Contact = Nothing
        Try
            Using reader As IDataReader = qryMMSContact_GetByUserName_Reader(userName, Nothing)
                If reader.Read Then
                    contact = New Contact(reader)
                    ' Contacts loaded by user name get Permission filled in here. GetByContactId
                    ' and the list methods do not do this.
                    GetExtraProperties(contact)
                End If
            End Using

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return contact
    End Function

    ''' <summary>
    ''' The credentials are checked against the external provider, not against the hashed password
    ''' that ValidateUser queries. Even after that check succeeds, the result can still be Nothing
    ''' when no contact row has that user name.
    ''' </summary>
    Public Shared Function GetByUserNameAndPassword(ByVal userName As String, ByVal password As String) As Contact
        If (ValidateExternalUserNameAndPassword(userName, password) = False) Then
            Return Nothing
        Else
            Return GetByUserName(userName)
        End If
    End Function

    ''' <summary>
    ''' Permission is looked up by ContactID, so the contact must already have been read from the
    ''' database. If the lookup error is swallowed, Permission keeps whatever value the Contact
    ''' already had.
    ''' </summary>
    Private Shared Sub GetExtraProperties(ByVal externalUser As Contact)
        Try
            externalUser.Permission = GroupUserService.GetPermissionByUserId(externalUser.ContactID)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
    End Sub

    ''' <summary>
    ''' The scalar gives the ContactID that already owns userName, or 0 if none does. A contactId of
    ''' -1 means a new contact. For a new contact, a scalar of 0 gives True and a scalar of 42 gives
    ''' False. When updating contact 42, a scalar of 42 (its own name) gives True, 7 gives False and
    ''' 0 gives True.
    ''' </summary>
    Public Shared Function UserNameIsUnique(ByVal userName As String, Optional ByVal contactId As Long = -1) As Boolean
        Dim contactIdForMatchedUserNane As Long
        Try
            ' If the query fails and the policy swallows the error, the variable keeps its default
            ' of 0, and the name is then treated as not taken.
            contactIdForMatchedUserNane = qryMMSContact_CheckUniqueUserName_Scalar(userName, Nothing)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        Dim contactIdIsNotSet As Boolean = contactId = -1
        Dim userNameIsNotTaken As Boolean = contactIdForMatchedUserNane = 0
        Dim comparingUpdatingCurrentContact As Boolean = contactId = contactIdForMatchedUserNane

        ' The non-short-circuit And/Or are harmless here because all three operands are already
        ' computed Booleans. A contactId of 0 does not equal -1, so it takes the update branch.
        Dim isUnique As Boolean = (contactIdIsNotSet And userNameIsNotTaken) Or _
                                  (Not contactIdIsNotSet And (userNameIsNotTaken Or comparingUpdatingCurrentContact))

        Return isUnique

    End Function

    ''' <summary>
    ''' Builds the MD5 algorithm by name through CryptoConfig and hashes the ASCII bytes of the
    ''' string. ASCIIEncoding turns any non-ASCII character into '?' before hashing.
    ''' BitConverter.ToString writes uppercase hex pairs joined by hyphens, so the 16-byte digest
    ''' becomes a 47-character string. The same input always gives the same string, which is why
    ''' stored values can be matched by plain equality in queries.
    ''' </summary>
    Private Shared Function HashEncrypt(ByVal stringToConvert As String) As String
        Dim ue As System.Text.ASCIIEncoding
        Dim byt() As Byte
        Dim oMD5Hasher As System.Security.Cryptography.HashAlgorithm
        ue = New System.Text.ASCIIEncoding
        byt = ue.GetBytes(stringToConvert)
        oMD5Hasher = CType(System.Security.Cryptography.CryptoConfig.CreateFromName("MD5"), System.Security.Cryptography.HashAlgorithm)
        Return BitConverter.ToString(oMD5Hasher.ComputeHash(byt))
    End Function

    ''' <summary>
    ''' Check that the password/userName combination for a contact is correct
    ''' </summary>
    ''' <param name="userName">User Name</param>
    ''' <param name="password">User Password</param>
    ''' <returns>True, if the combination exists. Otherwise, False.</returns>
    Public Shared Function ValidateUser(ByVal userName As String, ByVal password As String) As Boolean
        ' The password is trimmed before hashing, so leading and trailing spaces never change the
        ' hash sent to the logon query.
        Dim hashedPassword As String = HashEncrypt(Trim(password))
        Try
            Using reader As IDataReader = qryMMSContact_Logon_Reader(userName, hashedPassword, Nothing)
                ' Any returned row counts as a match; its columns are never read.
                If reader.Read Then
                    Return True
                Else
                    Return False
                End If
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        ' This line is reached only when the policy swallows an exception.
        Return False
    End Function

    ''' <summary>
    ''' Validates the Username an password with the internal membership provider
    ''' </summary>
    Public Shared Function ValidateUserNameAndPassword(ByVal userName As String, ByVal password As String) As Boolean
        ' Uses the default membership provider from configuration.
        ' ValidateExternalUserNameAndPassword uses a named provider instead.
        Return Membership.ValidateUser(userName, password)
    End Function

    ''' <summary>
    ''' Validates the Username an password with the external membership provider
    ''' </summary>
    Public Shared Function ValidateExternalUserNameAndPassword(ByVal userName As String, ByVal password As String) As Boolean
        ' The name must match a configured provider. The ProviderCollection indexer returns
        ' Nothing for an unknown name, and calling ValidateUser on it then throws
        ' NullReferenceException.
        Return Membership.Providers("MxExternalMembershipProvider").ValidateUser(userName, password)
    End Function

    ''' <summary>
    ''' Returns a list of Contacts that are specific to a Zone, and of a certain ContactType
    ''' </summary>
    ''' <param name="keyword">Text containing the FIRST letter of the LastName to search for.</param>
    ''' <param name="zoneID">ZoneID</param>
    ''' <param name="contactTypeID">ContactTypeID</param>
    ''' <param name="isFirstLetterFilter">A value of 1 represents the first letter pass. Otherwise, 0 - eg: when naming a CC</param>
    ''' <returns>ContactList</returns>
    Public Shared Function GetContactsByKeywordZoneAndType(ByVal keyword As String, ByVal zoneID As Integer, ByVal contactTypeID As Integer, ByVal isFirstLetterFilter As Integer) As ContactList
        Dim cl As ContactList = Nothing
        Try
            ' The keyword and the first-letter flag are passed to the query unchanged; any
            ' filtering happens in the query, not in this method.
            Using reader As IDataReader = qryMMSContact_GetByKeywordZoneAndType_Reader(keyword, zoneID, contactTypeID, isFirstLetterFilter, Nothing)
                cl = New ContactList(reader)
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return cl
    End Function

    ''' <summary>
    ''' Returns a list of Contact that are specific to a certain Zone and is of the passed ContactType
    ''' </summary>
    ''' <param name="zoneID">ZoneID</param>
    ''' <param name="contactTypeID">ContactTypeID</param>
    ''' <returns>ContactList</returns>
    Public Shared Function GetContactListByZoneAndType(ByVal zoneID As Integer, ByVal contactTypeID As Integer) As ContactList
        Dim cl As ContactList = Nothing
        Try
            Using reader As IDataReader = qryMMSContact_GetByZoneAndType_Reader(zoneID, contactTypeID, Nothing)
                cl = New ContactList(reader)
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return cl
    End Function

    Public Shared Function GetByContactId(ByVal contactID As Long) As Contact
        Dim c As Contact = Nothing
        Try
            ' Reads the same query as ListByContactId but keeps only the first row. Permission is
            ' not filled in.
            Using reader As IDataReader = qryMMSContact_GetByID_Reader(contactID, Nothing)
                If reader.Read Then
                    c = New Contact(reader)
                End If
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return c
    End Function

    Public Shared Function ListByContactId(ByVal contactID As Long) As ContactList
        Dim cl As ContactList = Nothing
        Try
            ' Uses the same by-ID query as GetByContactId but wraps the rows in a list, which
            ' suits callers that bind to collections.
            Using reader As IDataReader = qryMMSContact_GetByID_Reader(contactID, Nothing)
                cl = New ContactList(reader)
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return cl
    End Function

    Public Shared Function Insert(ByVal contact As Contact) As Integer
        Dim res As Integer = -1
        Try
            With contact
                ' A password that is Nothing, empty or only whitespace is stored unhashed. Any
                ' other value is hashed without trimming, and the Contact object itself now holds
                ' the hash.
                If Not String.IsNullOrEmpty(.UserPassword) AndAlso .UserPassword.Trim.Length > 0 Then
                    .UserPassword = HashEncrypt(.UserPassword)
                End If
                ' ContactName is defaulted before the insert so the query never receives an empty
                ' name when a first or last name exists.
                SetContactName(contact)
                res = qryMMSContact_InsertDetails(.ContactName, .Title, .FirstName, .MiddleName, .LastName, .Address1, .Address2, _
                                                  .City, .State, .PostCode, .Country, .Telephone, .Fax, .MailAddress1, .MailAddress2, _
                                                  .MailCity, .MailState, .MailPostCode, .MailCountry, .JobTitle, .Rank, .Status, _
                                                  .User_Email, .Mobile, .DateOfBirth, .IDNumber, .ModuleCode, .RoleCode, _
                                                  .CultureID, .UserName, .UserPassword, .IdForModule, .ContactID)
            End With
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return res
    End Function


    Public Shared Function Update(ByVal contact As Contact) As Integer
        Dim res As Integer = -1
        Try
            With contact
                ' An empty or whitespace password is sent as Nothing instead of being hashed.
                If String.IsNullOrEmpty(.UserPassword) OrElse .UserPassword.Trim.Length = 0 Then
                    .UserPassword = Nothing
                Else
                    ' This costs an extra read by ID. If the incoming value equals the stored one,
                    ' it is taken to be the hash loaded earlier and is sent unchanged; otherwise
                    ' it is hashed. That lets a contact loaded and saved without editing its
                    ' password avoid being hashed twice. If no row exists for the ID,
                    ' GetByContactId returns Nothing, the property access throws, and the policy
                    ' handles it.
                    If Not GetByContactId(contact.ContactID).UserPassword = .UserPassword Then
                        .UserPassword = HashEncrypt(.UserPassword)
                    End If
                End If
                SetContactName(contact)
                res = qryMMSContact_Update(.ContactID, .ContactName, .Title, .FirstName, .MiddleName, .LastName, .Address1, .Address2, _
                                                 .City, .State, .PostCode, .Country, .Telephone, .Fax, .MailAddress1, .MailAddress2, _
                                                 .MailCity, .MailState, .MailPostCode, .MailCountry, .JobTitle, .Rank, .Status, _
                                                 .User_Email, .Mobile, .DateOfBirth, .IDNumber, .ModuleCode, .RoleCode, _
                                                 .CultureID, .UserName, .UserPassword, .IdForModule, Nothing, 0, False)
            End With
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return res
    End Function


    ''' <summary>
    ''' Only an empty or Nothing ContactName is replaced. For example, FirstName "Jo" and LastName
    ''' Nothing give "Jo " and then "Jo" after Trim; VB's &amp; treats Nothing as an empty string.
    ''' When both names are empty, the result is "".
    ''' </summary>
    Private Shared Sub SetContactName(ByVal contact As Contact)
        With contact
            If String.IsNullOrEmpty(.ContactName) Then .ContactName = (.FirstName & " " & .LastName).Trim
        End With
    End Sub

    Public Shared Function Delete(ByVal contact As Contact) As Integer
        Dim res As Integer = -1
        Try
            ' Only ContactID is read from the contact; no other field affects the delete.
            res = qryMMSContact_Delete(contact.ContactID, Nothing, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return res

    End Function
    Public Shared Function InsertZoneContact(ByVal contact As Contact) As Integer
        Dim res As Integer = -1
        Try
            With contact
                ' The zone link is identified by ZoneId, ContactID and ContactTypeID together.
                ' CheckZoneContactExists takes the same three values, in a different argument
                ' order, for checking beforehand.
                res = qryMMSZoneContact_Insert(.ZoneId, .ContactID, .ContactTypeID, Nothing, 0, False)
            End With
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return res
    End Function

    Public Shared Function DeleteZoneContact(ByVal contact As Contact) As Integer
        Dim res As Integer = -1
        Try
            With contact
                ' Deletes by the same three-part key that InsertZoneContact writes.
                res = qryMMSZoneContact_Delete(.ZoneId, .ContactID, .ContactTypeID, Nothing, 0, False)
            End With
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return res
    End Function
    Public Shared Function ListZoneContactByContactId(ByVal contactId As Long) As ContactList
        Dim cl As ContactList = Nothing
        Try
            ' Rows come from the zone-contact query but are wrapped in a ContactList like the
            ' other list methods.
            Using reader As IDataReader = qryMMSZoneContact_SelectByContactId_Reader(contactId, Nothing)
                cl = New ContactList(reader)
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return cl
    End Function

    Public Shared Function CheckZoneContactExists(ByVal contactId As Long, ByVal zoneId As Integer, ByVal contactTypeID As Integer) As Integer
        Dim res As Integer
        Try
            ' Returns the query's scalar as is. If the error is swallowed, res keeps the Integer
            ' default of 0.
            res = qryMMSZoneContact_CheckExists_Scalar(contactId, zoneId, contactTypeID, Nothing)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return res
    End Function

    ''' <summary>
    ''' Returns a list of ZoneContact based on contactTypeID and entityId
    ''' </summary>
    ''' <param name="contactTypeId">ContactTypeId</param>
    ''' <param name="entityId">EntityId</param>
    ''' <returns>ContactList</returns>
    Public Shared Function ListZoneContactByEntityContactTypeId(ByVal contactTypeId As Integer, ByVal entityId As Long) As ContactList
        Dim cl As ContactList = Nothing
        Try
            Using reader As IDataReader = qryMMSZoneContact_ByEntityContactTypeId_Reader(contactTypeId, entityId, Nothing)
                cl = New ContactList(reader)
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return cl
    End Function

    ''' <summary>
    ''' Returns a list of ZoneContact based on contactTypeID and a list of entityId
    ''' </summary>
    Public Shared Function ListZoneContactByEntityListContactTypeId(ByVal contactTypeId As Integer, ByVal entityIDList As List(Of Long)) As ContactList
        Dim cl As ContactList = Nothing
        Try
            ' The id list goes through General.SplitIds with "," before reaching the query, which
            ' receives it as a single argument.
            Using reader As IDataReader = qryMMSZoneContact_ByEntityListContactTypeId_Reader(contactTypeId, _
                    General.SplitIds(entityIDList, ","), Nothing)
                ' This is the only list method that checks for a Nothing reader; in that case cl
                ' stays Nothing.
                If reader IsNot Nothing Then
                    cl = New ContactList(reader)
                End If
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return cl
    End Function
#End Region
End Class
