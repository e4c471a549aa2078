Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Every procedure here runs on the caller's transaction when one is given, and otherwise on a
    ''' connection opened for that call alone.
    ''' </summary>
    Public Class CustomerData

        Public Shared Function qryRENVATECRewardsCustomerLoginOrCreate_ByCardNumberPINPassword_Reader(
            ByVal schemeName As String,
            ByVal cardNumber As String,
            ByVal pINCode As String,
            ByVal localEntityTime As Date,
            ByVal entityID As Integer,
            ByVal customerPassword As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' entityID is an Integer. Only the minimums of Long, Double and Date are turned into
            ' NULL, so every Integer value, Integer.MinValue included, is sent as itself. A
            ' localEntityTime of Date.MinValue and any Nothing string are sent as NULL. The caller
            ' must close the returned reader.
            Return DataUtility.ExecuteReader("qryRENVATECRewardsCustomerLoginOrCreate_ByCardNumberPINPassword", {
                New SqlParameter("@schemeName", schemeName),
                New SqlParameter("@cardNumber", cardNumber),
                New SqlParameter("@pINCode", pINCode),
                New SqlParameter("@localEntityTime", localEntityTime),
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@customerPassword", customerPassword)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSCustomerInformationExtended_Insert_Scalar(
            ByVal customerExtended As CustomerInformationExtended,
            Optional ByVal transaction As SqlTransaction = Nothing) As Object
            ' The parameter list comes from RepositoryMapper.Parameters, and it still passes
            ' through DataUtility's NULL mapping. The Object returned is Nothing when the
            ' procedure yields no row or a NULL value.
            Return DataUtility.ExecuteScalar("qryMMSCustomerInformationExtended_Insert", RepositoryMapper.Parameters("customerExtended", customerExtended), Nothing, transaction)
        End Function

        Public Shared Function qryMMSCustomerInformationExtended_ListByCustomerID_Reader(
            ByVal customerInformationId As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' Without a transaction, closing the reader closes its connection.
            Return DataUtility.ExecuteReader("qryMMSCustomerInformationExtended_ListByCustomerID", {New SqlParameter("@customerInformationId", customerInformationId)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSCustomerInformationExtended_Update(
            ByVal customerExtended As CustomerInformationExtended,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' Returns the number of rows changed, as ExecuteNonQuery reports it.
            Return DataUtility.ExecuteNonQuery("qryMMSCustomerInformationExtended_Update", RepositoryMapper.Parameters("customerExtended", customerExtended), Nothing, transaction)
        End Function

        Public Shared Function qryMMSCustomerInformation_CountByName_Scalar(
            ByVal entityId As Long,
            ByVal customerName As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As Object
            ' The count is returned as an Object, not a number. It is Nothing for no row or a NULL
            ' value, so converting it with CInt or CLng gives 0 in that case.
            Return DataUtility.ExecuteScalar("qryMMSCustomerInformation_CountByName", {New SqlParameter("@entityId", entityId), New SqlParameter("@customerName", customerName)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSCustomerInformation_GetByEmployeeNumber_Reader(
            ByVal employeeNumber As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' An employeeNumber of Nothing is sent as NULL.
            Return DataUtility.ExecuteReader("qryMMSCustomerInformation_GetByEmployeeNumber", {New SqlParameter("@employeeNumber", employeeNumber)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSCustomerInformation_GetByID_Reader(
            ByVal customerInformationId As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' A customerInformationId of Long.MinValue is sent as NULL.
            Return DataUtility.ExecuteReader("qryMMSCustomerInformation_GetByID", {New SqlParameter("@customerInformationId", customerInformationId)}, Nothing, transaction)
        End Function
    End Class

End Namespace
