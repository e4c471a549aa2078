Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Declared as a Module, so every function here is implicitly shared and can be called without
    ''' the ContactData qualifier wherever the namespace is imported. Each one builds named
    ''' SqlParameters and passes Nothing in the slot before the transaction.
    ''' </summary>
    Public Module ContactData

        Public Function qryMMSContact_CheckUniqueUserName_Scalar(
            ByVal userName As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As Long
            ' The scalar result is converted with CLng. A Nothing result becomes 0, while a DBNull
            ' value makes CLng throw InvalidCastException, so this only succeeds when the
            ' procedure yields a number or no value at all.
            Return CLng(DataUtility.ExecuteScalar("qryMMSContact_CheckUniqueUserName", {New SqlParameter("@userName", userName)}, Nothing, transaction))
        End Function

        ''' <summary>
        ''' Deletes one contact by ID and forwards timeout to ExecuteNonQuery. Methods in this
        ''' module without a timeout argument leave that value to DataUtility.
        ''' </summary>
        Public Function qryMMSContact_Delete(
            ByVal contactID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSContact_Delete", {New SqlParameter("@contactID", contactID)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' Looks up a single contact by its Long key.
        ''' </summary>
        Public Function qryMMSContact_GetByID_Reader(ByVal contactID As Long, Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSContact_GetByID", {New SqlParameter("@contactID", contactID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Searches within one zone and contact type. keyword and isFirstLetterFilter reach the
        ''' procedure unchanged, so how the keyword is matched is decided there, not here.
        ''' </summary>
        Public Function qryMMSContact_GetByKeywordZoneAndType_Reader(
            ByVal keyword As String,
            ByVal zoneID As Integer,
            ByVal contactTypeID As Integer,
            ByVal isFirstLetterFilter As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSContact_GetByKeywordZoneAndType", {
                New SqlParameter("@keyword", keyword),
                New SqlParameter("@zoneID", zoneID),
                New SqlParameter("@contactTypeID", contactTypeID),
                New SqlParameter("@isFirstLetterFilter", isFirstLetterFilter)}, Nothing, transaction)
        End Function

        Public Function qryMMSContact_GetByUserName_Reader(
            ByVal userName As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSContact_GetByUserName", {New SqlParameter("@userName", userName)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Uses the same zone and contact-type filter as the keyword search, without a keyword.
        ''' </summary>
        Public Function qryMMSContact_GetByZoneAndType_Reader(
            ByVal zoneID As Integer,
            ByVal contactTypeID As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSContact_GetByZoneAndType", {New SqlParameter("@zoneID", zoneID), New SqlParameter("@contactTypeID", contactTypeID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Takes every contact column plus the login fields in one call. contactID goes in as an
        ''' ordinary input, so the caller supplies the key and nothing is read back. The
        ''' ConfigurationTemplate inserts, by contrast, return their key through an output
        ''' parameter.
        ''' </summary>
        Public Function qryMMSContact_InsertDetails(
            ByVal contactName As String,
            ByVal title As String,
            ByVal firstName As String,
            ByVal middleName As String,
            ByVal lastName As String,
            ByVal address1 As String,
            ByVal address2 As String,
            ByVal city As String,
            ByVal state As String,
            ByVal postCode As String,
            ByVal country As String,
            ByVal telephone As String,
            ByVal fax As String,
            ByVal mailAddress1 As String,
            ByVal mailAddress2 As String,
            ByVal mailCity As String,
            ByVal mailState As String,
            ByVal mailPostCode As String,
            ByVal mailCountry As String,
            ByVal jobTitle As String,
            ByVal rank As String,
            ByVal status As String,
            ByVal user_Email As String,
            ByVal mobile As String,
            ByVal dateOfBirth As DateTime,
            ByVal idNumber As String,
            ByVal moduleCode As String,
            ByVal roleCode As String,
            ByVal cultureID As Long,
            ByVal userName As String,
            ByVal userPassword As String,
            ByVal idForModule As String,
            ByVal contactID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' Each argument becomes a parameter named with an @ prefix. A string left as Nothing
            ' sets that parameter's Value to Nothing rather than DBNull.Value, and SqlClient
            ' treats such a parameter as not supplied. dateOfBirth is a non-nullable DateTime, so
            ' a date is always sent.
            Return DataUtility.ExecuteNonQuery("qryMMSContact_InsertDetails", {
                New SqlParameter("@contactName", contactName),
                New SqlParameter("@title", title),
                New SqlParameter("@firstName", firstName),
                New SqlParameter("@middleName", middleName),
                New SqlParameter("@lastName", lastName),
                New SqlParameter("@address1", address1),
                New SqlParameter("@address2", address2),
                New SqlParameter("@city", city),
                New SqlParameter("@state", state),
                New SqlParameter("@postCode", postCode),
                New SqlParameter("@country", country),
                New SqlParameter("@telephone", telephone),
                New SqlParameter("@fax", fax),
                New SqlParameter("@mailAddress1", mailAddress1),
                New SqlParameter("@mailAddress2", mailAddress2),
                New SqlParameter("@mailCity", mailCity),
                New SqlParameter("@mailState", mailState),
                New SqlParameter("@mailPostCode", mailPostCode),
                New SqlParameter("@mailCountry", mailCountry),
                New SqlParameter("@jobTitle", jobTitle),
                New SqlParameter("@rank", rank),
                New SqlParameter("@status", status),
                New SqlParameter("@user_Email", user_Email),
                New SqlParameter("@mobile", mobile),
                New SqlParameter("@dateOfBirth", dateOfBirth),
                New SqlParameter("@idNumber", idNumber),
                New SqlParameter("@moduleCode", moduleCode),
                New SqlParameter("@roleCode", roleCode),
                New SqlParameter("@cultureID", cultureID),
                New SqlParameter("@userName", userName),
                New SqlParameter("@userPassword", userPassword),
                New SqlParameter("@idForModule", idForModule),
                New SqlParameter("@contactID", contactID)}, Nothing, transaction)
        End Function

        Public Function qryMMSContact_ListByModuleCodeModuleID_Reader(
            ByVal moduleCode As String,
            ByVal moduleId As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSContact_ListByModuleCodeModuleID", {New SqlParameter("@moduleCode", moduleCode), New SqlParameter("@moduleId", moduleId)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Expects a password hash the caller has already computed. The string is passed through
        ''' unchanged, so it must be hashed the same way as the stored value for the logon to match.
        ''' </summary>
        Public Function qryMMSContact_Logon_Reader(
            ByVal userName As String,
            ByVal hashedPassword As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSContact_Logon", {New SqlParameter("@userName", userName), New SqlParameter("@hashedPassword", hashedPassword)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Mirrors InsertDetails but puts contactID first and also accepts a timeout. The list of
        ''' columns must stay in step with the procedure's parameter names. userPassword is passed
        ''' exactly as given.
        ''' </summary>
        Public Function qryMMSContact_Update(
            ByVal contactID As Long,
            ByVal contactName As String,
            ByVal title As String,
            ByVal firstName As String,
            ByVal middleName As String,
            ByVal lastName As String,
            ByVal address1 As String,
            ByVal address2 As String,
            ByVal city As String,
            ByVal state As String,
            ByVal postCode As String,
            ByVal country As String,
            ByVal telephone As String,
            ByVal fax As String,
            ByVal mailAddress1 As String,
            ByVal mailAddress2 As String,
            ByVal mailCity As String,
            ByVal mailState As String,
            ByVal mailPostCode As String,
            ByVal mailCountry As String,
            ByVal jobTitle As String,
            ByVal rank As String,
            ByVal status As String,
            ByVal user_Email As String,
            ByVal mobile As String,
            ByVal dateOfBirth As DateTime,
            ByVal idNumber As String,
            ByVal moduleCode As String,
            ByVal roleCode As String,
            ByVal cultureID As Long,
            ByVal userName As String,
            ByVal userPassword As String,
            ByVal idForModule As String,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSContact_Update", {
                New SqlParameter("@contactID", contactID),
                New SqlParameter("@contactName", contactName),
                New SqlParameter("@title", title),
                New SqlParameter("@firstName", firstName),
                New SqlParameter("@middleName", middleName),
                New SqlParameter("@lastName", lastName),
                New SqlParameter("@address1", address1),
                New SqlParameter("@address2", address2),
                New SqlParameter("@city", city),
                New SqlParameter("@state", state),
                New SqlParameter("@postCode", postCode),
                New SqlParameter("@country", country),
                New SqlParameter("@telephone", telephone),
                New SqlParameter("@fax", fax),
                New SqlParameter("@mailAddress1", mailAddress1),
                New SqlParameter("@mailAddress2", mailAddress2),
                New SqlParameter("@mailCity", mailCity),
                New SqlParameter("@mailState", mailState),
                New SqlParameter("@mailPostCode", mailPostCode),
                New SqlParameter("@mailCountry", mailCountry),
                New SqlParameter("@jobTitle", jobTitle),
                New SqlParameter("@rank", rank),
                New SqlParameter("@status", status),
                New SqlParameter("@user_Email", user_Email),
                New SqlParameter("@mobile", mobile),
                New SqlParameter("@dateOfBirth", dateOfBirth),
                New SqlParameter("@idNumber", idNumber),
                New SqlParameter("@moduleCode", moduleCode),
                New SqlParameter("@roleCode", roleCode),
                New SqlParameter("@cultureID", cultureID),
                New SqlParameter("@userName", userName),
                New SqlParameter("@userPassword", userPassword),
                New SqlParameter("@idForModule", idForModule)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' Returns zone contacts for one entity and contact type; entityId is Long while
        ''' contactTypeId is Integer.
        ''' </summary>
        Public Function qryMMSZoneContact_ByEntityContactTypeId_Reader(
            ByVal contactTypeId As Integer,
            ByVal entityId As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSZoneContact_ByEntityContactTypeId", {New SqlParameter("@contactTypeId", contactTypeId), New SqlParameter("@entityId", entityId)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' splitIds is typed Object and goes straight into the SqlParameter, so SqlClient infers
        ''' the database type from its runtime value; for example, a String becomes NVarChar. The
        ''' list format the procedure expects is not set here.
        ''' </summary>
        Public Function qryMMSZoneContact_ByEntityListContactTypeId_Reader(
            ByVal contactTypeId As Integer,
            ByVal splitIds As Object,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSZoneContact_ByEntityListContactTypeId", {New SqlParameter("@contactTypeId", contactTypeId), New SqlParameter("@splitIds", splitIds)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Counts or flags an existing zone, contact and type link. CInt turns a Nothing result
        ''' into 0 and throws on DBNull. zoneId is Integer here, while the delete and insert take
        ''' Long.
        ''' </summary>
        Public Function qryMMSZoneContact_CheckExists_Scalar(
            ByVal contactId As Long,
            ByVal zoneId As Integer,
            ByVal contactTypeID As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return CInt(DataUtility.ExecuteScalar("qryMMSZoneContact_CheckExists", {
                New SqlParameter("@contactId", contactId),
                New SqlParameter("@zoneId", zoneId),
                New SqlParameter("@contactTypeID", contactTypeID)}, Nothing, transaction))
        End Function

        ''' <summary>
        ''' Removes a link by the same three keys that qryMMSZoneContact_Insert takes. contactTypeID
        ''' is Long here, though the query methods above take Integer.
        ''' </summary>
        Public Function qryMMSZoneContact_Delete(
            ByVal zoneId As Long,
            ByVal contactID As Long,
            ByVal contactTypeID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSZoneContact_Delete", {
                New SqlParameter("@zoneId", zoneId),
                New SqlParameter("@contactID", contactID),
                New SqlParameter("@contactTypeID", contactTypeID)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' Nothing in this method checks for an existing link. A caller that wants to avoid a
        ''' duplicate can call qryMMSZoneContact_CheckExists_Scalar first, passing the same
        ''' transaction.
        ''' </summary>
        Public Function qryMMSZoneContact_Insert(
            ByVal zoneId As Long,
            ByVal contactID As Long,
            ByVal contactTypeID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSZoneContact_Insert", {
                New SqlParameter("@zoneId", zoneId),
                New SqlParameter("@contactID", contactID),
                New SqlParameter("@contactTypeID", contactTypeID)}, Nothing, transaction, timeout)
        End Function

        Public Function qryMMSZoneContact_SelectByContactId_Reader(
            ByVal contactId As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' Lists the zone links held by one contact; the caller disposes the reader.
            Return DataUtility.ExecuteReader("qryMMSZoneContact_SelectByContactId", {New SqlParameter("@contactId", contactId)}, Nothing, transaction)
        End Function
    End Module

End Namespace
