Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Runs four bulk budget commands through DataUtility.ExecuteNonQuery, each returning its
    ''' Integer. These are a reset for one entity over a fiscal-year/period range, a transfer from a
    ''' source entity to a target entity over the same kind of range, and two recalculations from
    ''' budget detail, one for a single date and one for a start/end pair. Each accepts an optional
    ''' transaction and forwards a timeout as given.
    ''' </summary>
    Public Class TransactionBudgetData

        ''' <summary>
        ''' fiscalYear, periodNumber and their '2' counterparts are typed Object, so SqlParameter
        ''' infers each SQL type from the runtime value the caller boxes: an Integer goes as Int and
        ''' a String as NVarChar.
        ''' </summary>
        Public Shared Function qryMMSTransactionBudget_ResetByEntityByDateRange(
            ByVal entityID As Long,
            ByVal fiscalYear As Object,
            ByVal periodNumber As Object,
            ByVal fiscalYear2 As Object,
            ByVal periodNumber2 As Object,
            ByVal budgetStatus As String,
            ByVal budgetType As String,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            ' budgetStatus and budgetType are strings here, while the detail-record inserts take
            ' them as Integer.
            Return DataUtility.ExecuteNonQuery("qryMMSTransactionBudget_ResetByEntityByDateRange", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@fiscalYear", fiscalYear),
                New SqlParameter("@periodNumber", periodNumber),
                New SqlParameter("@fiscalYear2", fiscalYear2),
                New SqlParameter("@periodNumber2", periodNumber2),
                New SqlParameter("@budgetStatus", budgetStatus),
                New SqlParameter("@budgetType", budgetType)}, Nothing, transaction, timeout)
        End Function

        Public Shared Function qryMMSTransactionBudget_TransferBetweenEntitiesByDateRange(
            ByVal sourceEntityID As Long,
            ByVal targetEntityID As Long,
            ByVal fiscalYear As Object,
            ByVal periodNumber As Object,
            ByVal fiscalYear2 As Object,
            ByVal periodNumber2 As Object,
            ByVal budgetType As String,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            ' Source and target are adjacent Long arguments, so passing them in the wrong order
            ' compiles and swaps the roles of the two entities.
            Return DataUtility.ExecuteNonQuery("qryMMSTransactionBudget_TransferBetweenEntitiesByDateRange", {
                New SqlParameter("@sourceEntityID", sourceEntityID),
                New SqlParameter("@targetEntityID", targetEntityID),
                New SqlParameter("@fiscalYear", fiscalYear),
                New SqlParameter("@periodNumber", periodNumber),
                New SqlParameter("@fiscalYear2", fiscalYear2),
                New SqlParameter("@periodNumber2", periodNumber2),
                New SqlParameter("@budgetType", budgetType)}, Nothing, transaction, timeout)
        End Function

        Public Shared Function qryMMSTransactionBudget_UpdateBudgetFromBudgetDetail(
            ByVal entityID As Long,
            ByVal budgetDate As DateTime,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            ' Only one DateTime is sent, unlike the range-based method that follows.
            Return DataUtility.ExecuteNonQuery("qryMMSTransactionBudget_UpdateBudgetFromBudgetDetail", {New SqlParameter("@entityID", entityID), New SqlParameter("@budgetDate", budgetDate)}, Nothing, transaction, timeout)
        End Function

        Public Shared Function qryMMSTransactionBudget_UpdateFromBudgetDetail(
            ByVal entityID As Long,
            ByVal startdate As Date,
            ByVal endDate As Date,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            ' The start parameter is named @startdate in lower case and is sent exactly as
            ' written.
            Return DataUtility.ExecuteNonQuery("qryMMSTransactionBudget_UpdateFromBudgetDetail", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@startdate", startdate),
                New SqlParameter("@endDate", endDate)}, Nothing, transaction, timeout)
        End Function
    End Class

End Namespace
