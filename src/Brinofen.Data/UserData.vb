Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Each function wraps one user procedure and differs from the others only in the key it sends.
    ''' The _Reader functions hand back open readers that the caller must dispose.
    ''' </summary>
    Public Class UserData

        ''' <summary>
        ''' The employee number is sent together with entityID, so the same number can be looked up
        ''' under different entities; the other Get functions send a single key.
        ''' </summary>
        Public Shared Function qryMMSUser_GetByEmployeeNumber_Reader(
            ByVal employeeNumber As String,
            ByVal entityID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSUser_GetByEmployeeNumber", {New SqlParameter("@employeeNumber", employeeNumber), New SqlParameter("@entityID", entityID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Takes the same employeeID as qryMMSUser_GetEmployeeByEmployeeID_Reader but calls a
        ''' different procedure.
        ''' </summary>
        Public Shared Function qryMMSUser_GetByEmployeeID_Reader(
            ByVal employeeID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSUser_GetByEmployeeID", {New SqlParameter("@employeeID", employeeID)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSUser_GetByFullName_Reader(
            ByVal fullName As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSUser_GetByFullName", {New SqlParameter("@fullName", fullName)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSUser_GetByPersonID_Reader(
            ByVal personID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSUser_GetByPersonID", {New SqlParameter("@personID", personID)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSUser_GetByUserID_Reader(
            ByVal userID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSUser_GetByUserID", {New SqlParameter("@userID", userID)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSUser_GetByUserName_Reader(
            ByVal userName As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSUser_GetByUserName", {New SqlParameter("@userName", userName)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' The raw scalar comes back as an Object with no conversion here, so callers must turn it
        ''' into a string themselves.
        ''' </summary>
        Public Shared Function qryMMSUser_GetEmailByUserID_Scalar(
            ByVal userID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Object
            Return DataUtility.ExecuteScalar("qryMMSUser_GetEmailByUserID", {New SqlParameter("@userID", userID)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSUser_GetEmployeeByEmployeeID_Reader(
            ByVal employeeID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSUser_GetEmployeeByEmployeeID", {New SqlParameter("@employeeID", employeeID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Creates a user from import data and returns the procedure's scalar as an Object. None of
        ''' the eight values is transformed before it is sent, and timeout is forwarded.
        ''' </summary>
        Public Shared Function qryMMSUser_InsertFromImport_Scalar(
            ByVal entityID As Long,
            ByVal employeeNumber As String,
            ByVal userName As String,
            ByVal password As String,
            ByVal firstName As String,
            ByVal lastName As String,
            ByVal countryID As Long,
            ByVal posID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Object
            Return DataUtility.ExecuteScalar("qryMMSUser_InsertFromImport", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@employeeNumber", employeeNumber),
                New SqlParameter("@userName", userName),
                New SqlParameter("@password", password),
                New SqlParameter("@firstName", firstName),
                New SqlParameter("@lastName", lastName),
                New SqlParameter("@countryID", countryID),
                New SqlParameter("@posID", posID)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' Takes the same entityID as qryMMSUser_ListByEntityID_Reader but calls a different
        ''' procedure.
        ''' </summary>
        Public Shared Function qryMMSUser_ListAllByEntityID_Reader(
            ByVal entityID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSUser_ListAllByEntityID", {New SqlParameter("@entityID", entityID)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSUser_ListByEntityID_Reader(
            ByVal entityID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSUser_ListByEntityID", {New SqlParameter("@entityID", entityID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Update from import, where userID picks the row. userName and password are not sent; the
        ''' values passed are entity, employee number, first and last name, country and POS ID.
        ''' </summary>
        Public Shared Function qryMMSUser_UpdateFromImport(
            ByVal userID As Long,
            ByVal entityID As Long,
            ByVal employeeNumber As String,
            ByVal firstName As String,
            ByVal lastName As String,
            ByVal countryID As Long,
            ByVal posID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSUser_UpdateFromImport", {
                New SqlParameter("@userID", userID),
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@employeeNumber", employeeNumber),
                New SqlParameter("@firstName", firstName),
                New SqlParameter("@lastName", lastName),
                New SqlParameter("@countryID", countryID),
                New SqlParameter("@posID", posID)}, Nothing, transaction, timeout)
        End Function
    End Class

End Namespace
