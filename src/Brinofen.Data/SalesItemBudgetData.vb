Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Every method here runs the stored procedure of the same name through DataUtility, with
    ''' parameters built straight from its arguments. Nothing is checked or converted on this side,
    ''' so any limits on IDs, dates or amounts are left to callers or to the procedures. The
    ''' optional transaction is passed on exactly as it is received.
    ''' </summary>
    Public Class SalesItemBudgetData

        Public Shared Function qryMMSSalesItemBudget_CheckSalesItemExists_Scalar(
            ByVal entityID As Long,
            ByVal salesItemID As Long,
            ByVal selectedDate As DateTime,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' CInt converts the scalar to an Integer. A Nothing result becomes 0, a DBNull result
            ' throws InvalidCastException, and a fractional value rounds to even, so 2.5 becomes
            ' 2. An empty result and a real zero therefore both reach the caller as 0.
            Return CInt(DataUtility.ExecuteScalar("qryMMSSalesItemBudget_CheckSalesItemExists", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@salesItemID", salesItemID),
                New SqlParameter("@selectedDate", selectedDate)}, Nothing, transaction))
        End Function

        Public Shared Function qryMMSSalesItemBudget_Delete(
            ByVal salesItemBudgetID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            ' Only salesItemBudgetID is sent to pick the row. The timeout is handed on to
            ' DataUtility and defaults to 0 when the caller omits it.
            Return DataUtility.ExecuteNonQuery("qryMMSSalesItemBudget_Delete", {New SqlParameter("@salesItemBudgetID", salesItemBudgetID)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' Both dates are used as given. lastYearDate is not derived from selectedDate here, so the
        ''' caller works out the comparison date. If salesItemMatching is Nothing, the SqlParameter
        ''' value is null, and SqlClient treats that as not supplied rather than as SQL NULL.
        ''' </summary>
        Public Shared Function qryMMSSalesItemBudget_GetByEntityDateSalesItemGroup_Reader(
            ByVal entityID As Long,
            ByVal selectedDate As DateTime,
            ByVal lastYearDate As DateTime,
            ByVal salesItemGroupID As Long,
            ByVal salesItemMatching As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' The caller owns the returned IDataReader and must close or dispose it, because it
            ' stays tied to its open command and connection.
            Return DataUtility.ExecuteReader("qryMMSSalesItemBudget_GetByEntityDateSalesItemGroup", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@selectedDate", selectedDate),
                New SqlParameter("@lastYearDate", lastYearDate),
                New SqlParameter("@salesItemGroupID", salesItemGroupID),
                New SqlParameter("@salesItemMatching", salesItemMatching)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' This takes the same five arguments as the detail query above and sends them under the
        ''' same parameter names, so a caller can pass one set of values to both.
        ''' </summary>
        Public Shared Function qryMMSSalesItemBudget_GetTotalByEntityDateSalesItemGroup_Reader(
            ByVal entityID As Long,
            ByVal selectedDate As DateTime,
            ByVal lastYearDate As DateTime,
            ByVal salesItemGroupID As Long,
            ByVal salesItemMatching As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSSalesItemBudget_GetTotalByEntityDateSalesItemGroup", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@selectedDate", selectedDate),
                New SqlParameter("@lastYearDate", lastYearDate),
                New SqlParameter("@salesItemGroupID", salesItemGroupID),
                New SqlParameter("@salesItemMatching", salesItemMatching)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Here salesItemBudgetID is an input sent with the other three values, not a key generated
        ''' and returned. The Integer result is whatever DataUtility.ExecuteNonQuery reports.
        ''' </summary>
        Public Shared Function qryMMSSalesItemBudget_Insert(
            ByVal entityID As Long,
            ByVal budgetDate As DateTime,
            ByVal salesItemID As Long,
            ByVal salesItemBudgetID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSSalesItemBudget_Insert", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@budgetDate", budgetDate),
                New SqlParameter("@salesItemID", salesItemID),
                New SqlParameter("@salesItemBudgetID", salesItemBudgetID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Only entityID and budgetDate are sent, with no sales item or group filter. That is the
        ''' difference from InsertSalesItemGroup below, which adds salesItemGroupID.
        ''' </summary>
        Public Shared Function qryMMSSalesItemBudget_InsertAll(
            ByVal entityID As Long,
            ByVal budgetDate As DateTime,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSSalesItemBudget_InsertAll", {New SqlParameter("@entityID", entityID), New SqlParameter("@budgetDate", budgetDate)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSSalesItemBudget_InsertSalesItemGroup(
            ByVal entityID As Long,
            ByVal budgetDate As DateTime,
            ByVal salesItemGroupID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSSalesItemBudget_InsertSalesItemGroup", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@budgetDate", budgetDate),
                New SqlParameter("@salesItemGroupID", salesItemGroupID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' budgetAmount and budgetQuantity are Decimal, so they go as decimal parameters without
        ''' the binary rounding a Double would bring. The identifying salesItemBudgetID is sent
        ''' together with entityID, budgetDate and salesItemID.
        ''' </summary>
        Public Shared Function qryMMSSalesItemBudget_UpdateBySalesItemBudgetID(
            ByVal salesItemBudgetID As Long,
            ByVal entityID As Long,
            ByVal budgetDate As DateTime,
            ByVal salesItemID As Long,
            ByVal budgetAmount As Decimal,
            ByVal budgetQuantity As Decimal,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSSalesItemBudget_UpdateBySalesItemBudgetID", {
                New SqlParameter("@salesItemBudgetID", salesItemBudgetID),
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@budgetDate", budgetDate),
                New SqlParameter("@salesItemID", salesItemID),
                New SqlParameter("@budgetAmount", budgetAmount),
                New SqlParameter("@budgetQuantity", budgetQuantity)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' Two separate date ranges are sent, fiscalStartDate/fiscalEndDate and startDate/endDate.
        ''' All four are DateTime, so a swapped positional argument compiles without complaint.
        ''' adjustPercentage is a Double sent as float, while setAmount is a Decimal. algorithm and
        ''' inProportionWith are free strings passed through unchecked.
        ''' </summary>
        Public Shared Function qryMMSSalesItemBudget_UpdateWithAlgorithm(
            ByVal entityID As Long,
            ByVal groupID As Long,
            ByVal fiscalStartDate As DateTime,
            ByVal fiscalEndDate As DateTime,
            ByVal algorithm As String,
            ByVal inProportionWith As String,
            ByVal adjustPercentage As Double,
            ByVal setAmount As Decimal,
            ByVal startDate As DateTime,
            ByVal endDate As DateTime,
            ByVal onlyWhereZero As Boolean,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            ' onlyWhereZero goes as a bit parameter. If algorithm or inProportionWith is Nothing,
            ' that parameter is left unsupplied rather than sent as NULL.
            Return DataUtility.ExecuteNonQuery("qryMMSSalesItemBudget_UpdateWithAlgorithm", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@groupID", groupID),
                New SqlParameter("@fiscalStartDate", fiscalStartDate),
                New SqlParameter("@fiscalEndDate", fiscalEndDate),
                New SqlParameter("@algorithm", algorithm),
                New SqlParameter("@inProportionWith", inProportionWith),
                New SqlParameter("@adjustPercentage", adjustPercentage),
                New SqlParameter("@setAmount", setAmount),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate),
                New SqlParameter("@onlyWhereZero", onlyWhereZero)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' In Visual Basic, Date and DateTime are the same type, so minDate and maxDate travel as
        ''' datetime parameters just like iPeriodBegin_dt and iPeriodEnd_dt. Unlike
        ''' UpdateWithAlgorithm, there is no algorithm or adjustPercentage argument, only
        ''' inProportionWith and setAmount.
        ''' </summary>
        Public Shared Function qryMMSSalesItemBudget_UpdateWithAlgorithmSetWeeklyBudget(
            ByVal entityID As Long,
            ByVal groupID As Long,
            ByVal iPeriodBegin_dt As DateTime,
            ByVal iPeriodEnd_dt As DateTime,
            ByVal inProportionWith As String,
            ByVal setAmount As Decimal,
            ByVal minDate As Date,
            ByVal maxDate As Date,
            ByVal onlyWhereZero As Boolean,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSSalesItemBudget_UpdateWithAlgorithmSetWeeklyBudget", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@groupID", groupID),
                New SqlParameter("@iPeriodBegin_dt", iPeriodBegin_dt),
                New SqlParameter("@iPeriodEnd_dt", iPeriodEnd_dt),
                New SqlParameter("@inProportionWith", inProportionWith),
                New SqlParameter("@setAmount", setAmount),
                New SqlParameter("@minDate", minDate),
                New SqlParameter("@maxDate", maxDate),
                New SqlParameter("@onlyWhereZero", onlyWhereZero)}, Nothing, transaction, timeout)
        End Function
    End Class

End Namespace
