Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    Public Class TransactionWasteData

        ''' <summary>
        ''' type is declared Object, so a caller may pass a string, a number or DBNull.Value, and
        ''' SqlParameter infers the SQL type from whatever arrives. The returned IDataReader stays
        ''' open until the caller reads and disposes it.
        ''' </summary>
        Public Shared Function qryMMSTransactionWaste_GetByType_Reader(
            ByVal entityID As Long,
            ByVal startDateTime As Date,
            ByVal endDateTime As Date,
            ByVal type As Object,
            ByVal includeSalesCategory As String,
            ByVal excludeSalesCategory As String,
            ByVal useBusinessDayLogic As Boolean,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSTransactionWaste_GetByType", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@startDateTime", startDateTime),
                New SqlParameter("@endDateTime", endDateTime),
                New SqlParameter("@type", type),
                New SqlParameter("@includeSalesCategory", includeSalesCategory),
                New SqlParameter("@excludeSalesCategory", excludeSalesCategory),
                New SqlParameter("@useBusinessDayLogic", useBusinessDayLogic)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Inserts one waste row for a sales item and reports its new key through the ByRef id.
        ''' fiscalYear, startDate, endDate and periodNo are typed Object, so DBNull.Value can be
        ''' passed to send SQL NULL for any of them.
        ''' </summary>
        Public Shared Function qryMMSTransactionWaste_InsertSalesItemByTypeSource(
            ByVal salesItemID As Long,
            ByVal entityID As Long,
            ByVal fiscalYear As Object,
            ByVal startDate As Object,
            ByVal endDate As Object,
            ByVal periodNo As Object,
            ByVal qty As Double,
            ByVal wasteDate As DateTime,
            ByVal wasteCost As Decimal,
            ByVal transactionSummaryID As Long,
            ByVal type As String,
            ByVal source As String,
            ByVal createDate As DateTime,
            ByRef id As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' The output parameter is built before the call and held in a variable so its Value
            ' can be read after execution. Seeding it with the Long id makes SqlParameter infer a
            ' bigint type.
            Dim idParameter As New SqlParameter("@id", id) With {.Direction = ParameterDirection.Output}
            Dim result As Integer = DataUtility.ExecuteNonQuery("qryMMSTransactionWaste_InsertSalesItemByTypeSource", {
                New SqlParameter("@salesItemID", salesItemID),
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@fiscalYear", fiscalYear),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate),
                New SqlParameter("@periodNo", periodNo),
                New SqlParameter("@qty", qty),
                New SqlParameter("@wasteDate", wasteDate),
                New SqlParameter("@wasteCost", wasteCost),
                New SqlParameter("@transactionSummaryID", transactionSummaryID),
                New SqlParameter("@type", type),
                New SqlParameter("@source", source),
                New SqlParameter("@createDate", createDate),
                idParameter}, Nothing, transaction)
            ' Reading Value only after ExecuteNonQuery returns is what makes the output available.
            ' A DBNull output becomes Nothing, which VB converts to 0 when assigned to the Long,
            ' so if the procedure returns NULL for @id the caller sees id = 0.
            id = If(IsDBNull(idParameter.Value), Nothing, idParameter.Value)
            Return result
        End Function

        ''' <summary>
        ''' Sets a new waste value on one waste row. wasteValue is a Decimal, so it goes out as
        ''' decimal, and timeout is forwarded as the last argument.
        ''' </summary>
        Public Shared Function qryMMSTransactionWaste_UpdateCost(
            ByVal transactionWasteID As Long,
            ByVal wasteValue As Decimal,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSTransactionWaste_UpdateCost", {
                New SqlParameter("@transactionWasteID", transactionWasteID),
                New SqlParameter("@wasteValue", wasteValue)}, Nothing, transaction, timeout)
        End Function
    End Class

End Namespace
