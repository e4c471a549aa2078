Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Builds SqlParameter arrays for remittance commands keyed by entity and date period and
    ''' passes them to DataUtility. Lookups return readers, and writes return the Integer from
    ''' ExecuteNonQuery. No method here accepts a timeout, so each call uses the DataUtility
    ''' overload that ends at the transaction. Period bounds travel as datetime parameters.
    ''' </summary>
    Public Class EntityRemittanceData

        ''' <summary>
        ''' startDate and endDate are Date, which is the same type as the DateTime used below. Both
        ''' therefore go as datetime parameters bounding the period.
        ''' </summary>
        Public Shared Function qryRENVATECEntityRemittance_Delete(
            ByVal entityID As Long,
            ByVal startDate As Date,
            ByVal endDate As Date,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECEntityRemittance_Delete", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Returns a reader for one entity over the given period; the caller disposes it once read.
        ''' </summary>
        Public Shared Function qryRENVATECEntityRemittance_GetByEntityIDAndPeriod_Reader(
            ByVal entityID As Long,
            ByVal startDate As DateTime,
            ByVal endDate As DateTime,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECEntityRemittance_GetByEntityIDAndPeriod", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' entityIds is one String holding several IDs, and fiscalYear is also a String, so both go
        ''' as nvarchar. The caller must format the ID list to match what the command expects.
        ''' </summary>
        Public Shared Function qryRENVATECEntityRemittance_GetByEntityIDListAndPeriod_Reader(
            ByVal entityIds As String,
            ByVal startDate As DateTime,
            ByVal endDate As DateTime,
            ByVal fiscalYear As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECEntityRemittance_GetByEntityIDListAndPeriod", {
                New SqlParameter("@entityIds", entityIds),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate),
                New SqlParameter("@fiscalYear", fiscalYear)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Only the entity ID is sent. The returned reader is IDisposable and should be disposed
        ''' after reading.
        ''' </summary>
        Public Shared Function qryRENVATECEntityRemittance_GetLastKnownPeriodByEntityID_Reader(
            ByVal entityID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECEntityRemittance_GetLastKnownPeriodByEntityID", {New SqlParameter("@entityID", entityID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Every argument is Object, so each parameter's SQL type is inferred from its runtime
        ''' value. For example, a Decimal feeTotal gives decimal, a Boolean feesAuthorised gives bit
        ''' and a Date startDate gives datetime.
        ''' </summary>
        Public Shared Function qryRENVATECEntityRemittance_Insert(
            ByVal entityID As Object,
            ByVal startDate As Object,
            ByVal endDate As Object,
            ByVal feesAuthorised As Object,
            ByVal invoicesAuthorised As Object,
            ByVal paymentAuthorised As Object,
            ByVal feeTotal As Object,
            ByVal invoiceTotal As Object,
            ByVal totalDue As Object,
            ByVal paymentAmount As Object,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECEntityRemittance_Insert", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate),
                New SqlParameter("@feesAuthorised", feesAuthorised),
                New SqlParameter("@invoicesAuthorised", invoicesAuthorised),
                New SqlParameter("@paymentAuthorised", paymentAuthorised),
                New SqlParameter("@feeTotal", feeTotal),
                New SqlParameter("@invoiceTotal", invoiceTotal),
                New SqlParameter("@totalDue", totalDue),
                New SqlParameter("@paymentAmount", paymentAmount)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Sends exactly the same ten parameters, with the same names and inferred types, as the
        ''' Insert above. Only the command name differs, so callers can switch between the two
        ''' without changing any arguments.
        ''' </summary>
        Public Shared Function qryRENVATECEntityRemittance_InsertUpdate(
            ByVal entityID As Object,
            ByVal startDate As Object,
            ByVal endDate As Object,
            ByVal feesAuthorised As Object,
            ByVal invoicesAuthorised As Object,
            ByVal paymentAuthorised As Object,
            ByVal feeTotal As Object,
            ByVal invoiceTotal As Object,
            ByVal totalDue As Object,
            ByVal paymentAmount As Object,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECEntityRemittance_InsertUpdate", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate),
                New SqlParameter("@feesAuthorised", feesAuthorised),
                New SqlParameter("@invoicesAuthorised", invoicesAuthorised),
                New SqlParameter("@paymentAuthorised", paymentAuthorised),
                New SqlParameter("@feeTotal", feeTotal),
                New SqlParameter("@invoiceTotal", invoiceTotal),
                New SqlParameter("@totalDue", totalDue),
                New SqlParameter("@paymentAmount", paymentAmount)}, Nothing, transaction)
        End Function
    End Class

End Namespace
