Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Looks up, inserts and updates external item summaries for an entity, business day and item.
    ''' GetIDByItemID returns an ID through its ByRef argument, and Insert returns one as its scalar
    ''' result. Update is keyed by externalItemSummaryID instead of by the entity, day and item
    ''' triple.
    ''' </summary>
    Public Class ExternalItemSummaryData

        ''' <summary>
        ''' Returns the count from ExecuteNonQuery, not the ID. The ID arrives in tmpId, and a
        ''' DBNull output becomes 0, so 0 is what tmpId holds when the query supplies no value.
        ''' </summary>
        Public Shared Function qryRENVATECExternalItemSummary_GetIDByItemID(
            ByVal entityID As Long,
            ByVal businessDay As DateTime,
            ByVal itemID As Long,
            ByRef tmpId As Integer,
            ByVal value5 As Object,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' The incoming tmpId only seeds this Output parameter and its int type. The query's
            ' value replaces it after execution.
            Dim tmpIdParameter As New SqlParameter("@tmpId", tmpId) With {.Direction = ParameterDirection.Output}
            Dim result As Integer = DataUtility.ExecuteNonQuery("qryRENVATECExternalItemSummary_GetIDByItemID", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@businessDay", businessDay),
                New SqlParameter("@itemID", itemID),
                tmpIdParameter}, Nothing, transaction)
            tmpId = If(IsDBNull(tmpIdParameter.Value), Nothing, tmpIdParameter.Value)
            Return result
        End Function

        ''' <summary>
        ''' Unlike the other writes, this one uses ExecuteScalar and converts the result with CInt:
        ''' a Nothing result becomes 0, while a DBNull result throws an InvalidCastException. Every
        ''' measure is Object, so each SQL type is inferred from its runtime value, and DBNull.Value
        ''' is what sends SQL NULL.
        ''' </summary>
        Public Shared Function qryRENVATECExternalItemSummary_Insert(
            ByVal entityID As Object,
            ByVal businessDay As Object,
            ByVal itemID As Object,
            ByVal unitType As Object,
            ByVal beginQuantity As Object,
            ByVal receivedQuantity As Object,
            ByVal transferQuantity As Object,
            ByVal wasteQuantity As Object,
            ByVal endQuantity As Object,
            ByVal actualUsage As Object,
            ByVal theoreticalUsage As Object,
            ByVal varianceQuantity As Object,
            ByVal varianceCost As Object,
            ByVal variancePercentage As Object,
            ByVal percentageOfSales As Object,
            ByVal actualCost As Object,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            ' timeout is passed as the last argument to ExecuteScalar, after the transaction.
            Return CInt(DataUtility.ExecuteScalar("qryRENVATECExternalItemSummary_Insert", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@businessDay", businessDay),
                New SqlParameter("@itemID", itemID),
                New SqlParameter("@unitType", unitType),
                New SqlParameter("@beginQuantity", beginQuantity),
                New SqlParameter("@receivedQuantity", receivedQuantity),
                New SqlParameter("@transferQuantity", transferQuantity),
                New SqlParameter("@wasteQuantity", wasteQuantity),
                New SqlParameter("@endQuantity", endQuantity),
                New SqlParameter("@actualUsage", actualUsage),
                New SqlParameter("@theoreticalUsage", theoreticalUsage),
                New SqlParameter("@varianceQuantity", varianceQuantity),
                New SqlParameter("@varianceCost", varianceCost),
                New SqlParameter("@variancePercentage", variancePercentage),
                New SqlParameter("@percentageOfSales", percentageOfSales),
                New SqlParameter("@actualCost", actualCost)}, Nothing, transaction, timeout))
        End Function

        ''' <summary>
        ''' Takes the same measures as the insert but identifies the row by externalItemSummaryID,
        ''' so entity, business day and item cannot be changed through it. timeout is forwarded to
        ''' ExecuteNonQuery.
        ''' </summary>
        Public Shared Function qryRENVATECExternalItemSummary_Update(
            ByVal externalItemSummaryID As Object,
            ByVal unitType As Object,
            ByVal beginQuantity As Object,
            ByVal receivedQuantity As Object,
            ByVal transferQuantity As Object,
            ByVal wasteQuantity As Object,
            ByVal endQuantity As Object,
            ByVal actualUsage As Object,
            ByVal theoreticalUsage As Object,
            ByVal varianceQuantity As Object,
            ByVal varianceCost As Object,
            ByVal variancePercentage As Object,
            ByVal percentageOfSales As Object,
            ByVal actualCost As Object,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECExternalItemSummary_Update", {
                New SqlParameter("@externalItemSummaryID", externalItemSummaryID),
                New SqlParameter("@unitType", unitType),
                New SqlParameter("@beginQuantity", beginQuantity),
                New SqlParameter("@receivedQuantity", receivedQuantity),
                New SqlParameter("@transferQuantity", transferQuantity),
                New SqlParameter("@wasteQuantity", wasteQuantity),
                New SqlParameter("@endQuantity", endQuantity),
                New SqlParameter("@actualUsage", actualUsage),
                New SqlParameter("@theoreticalUsage", theoreticalUsage),
                New SqlParameter("@varianceQuantity", varianceQuantity),
                New SqlParameter("@varianceCost", varianceCost),
                New SqlParameter("@variancePercentage", variancePercentage),
                New SqlParameter("@percentageOfSales", percentageOfSales),
                New SqlParameter("@actualCost", actualCost)}, Nothing, transaction, timeout)
        End Function
    End Class

End Namespace
