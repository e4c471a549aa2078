Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Writes per-period sales totals for an entity through two ExecuteNonQuery calls, each
    ''' returning the Integer that DataUtility.ExecuteNonQuery gives. The insert sends the full
    ''' record, including entity type, owner entity and period number. The update sends only the
    ''' entity, fiscal year, date range and the three sales amounts, so it cannot change the type,
    ''' owner or period.
    ''' </summary>
    Public Class TransactionBASData

        ''' <summary>
        ''' The three sales figures are separate Doubles sent as float parameters, and nothing in
        ''' this method checks them against each other.
        ''' </summary>
        Public Shared Function qryMMSTransactionBAS_Insert(
            ByVal entityID As Long,
            ByVal entityTypeID As Long,
            ByVal ownerEntityID As Long,
            ByVal fiscalYear As String,
            ByVal startDate As Date,
            ByVal endDate As Date,
            ByVal periodNo As Integer,
            ByVal totalSalesInclGST As Double,
            ByVal gSTFreeSales As Double,
            ByVal taxableSalesInclGST As Double,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSTransactionBAS_Insert", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@entityTypeID", entityTypeID),
                New SqlParameter("@ownerEntityID", ownerEntityID),
                New SqlParameter("@fiscalYear", fiscalYear),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate),
                New SqlParameter("@periodNo", periodNo),
                New SqlParameter("@totalSalesInclGST", totalSalesInclGST),
                New SqlParameter("@gSTFreeSales", gSTFreeSales),
                New SqlParameter("@taxableSalesInclGST", taxableSalesInclGST)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSTransactionBAS_Update(
            ByVal entityID As Long,
            ByVal fiscalYear As String,
            ByVal startDate As Date,
            ByVal endDate As Date,
            ByVal totalSalesInclGST As Double,
            ByVal gSTFreeSales As Double,
            ByVal taxableSalesInclGST As Double,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' With no periodNo or row ID, the command has only entityID, fiscalYear, startDate and
            ' endDate to find the row it changes.
            Return DataUtility.ExecuteNonQuery("qryMMSTransactionBAS_Update", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@fiscalYear", fiscalYear),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate),
                New SqlParameter("@totalSalesInclGST", totalSalesInclGST),
                New SqlParameter("@gSTFreeSales", gSTFreeSales),
                New SqlParameter("@taxableSalesInclGST", taxableSalesInclGST)}, Nothing, transaction)
        End Function
    End Class

End Namespace
