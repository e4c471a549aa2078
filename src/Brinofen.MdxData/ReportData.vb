Imports System.Data.SqlClient
Imports Brinofen.Data

Namespace Global.Brinofen.MdxData

    ''' <summary>
    ''' Each method passes its arguments to the command named after the method through
    ''' DataUtility.ExecuteDataSet, using @-names that match the parameter names, and returns that
    ''' DataSet unchanged. Only the two _TallaVex methods do more: they read an id list back out.
    ''' </summary>
    Public Class ReportData

        ''' <summary>
        ''' SqlClient infers bigint from the Long id and datetime from the Date. A tradingDate
        ''' before 1753, such as Date.MinValue, therefore fails when the command runs, and any time
        ''' of day on the Date is sent too.
        ''' </summary>
        Public Shared Function GetRollingThreeDayFood(ByVal entityID As Long, ByVal tradingDate As Date) As DataSet
            Return DataUtility.ExecuteDataSet("GetRollingThreeDayFood", {New SqlParameter("@entityID", entityID), New SqlParameter("@tradingDate", tradingDate)})
        End Function

        ''' <summary>
        ''' Takes exactly the arguments of GetRollingThreeDayFood, so switching between the two is a
        ''' change of method name only.
        ''' </summary>
        Public Shared Function GetRollingThreeDayFoodInclTax(ByVal entityID As Long, ByVal tradingDate As Date) As DataSet
            Return DataUtility.ExecuteDataSet("GetRollingThreeDayFoodInclTax", {New SqlParameter("@entityID", entityID), New SqlParameter("@tradingDate", tradingDate)})
        End Function

        ''' <summary>
        ''' useNet is an Integer sent as int, and nothing here checks its range, so whatever values
        ''' the command accepts must come from the caller.
        ''' </summary>
        Public Shared Function GetWeeklyFood(ByVal entityID As Long, ByVal startDate As DateTime, ByVal useNet As Integer) As DataSet
            Return DataUtility.ExecuteDataSet("GetWeeklyFood", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@useNet", useNet)})
        End Function

        ''' <summary>
        ''' Sends the id list as one comma-joined in/out string and runs the command. It then
        ''' replaces the caller's list with the ids the command wrote back. If the command throws,
        ''' the reassignment is never reached and the caller keeps its original list.
        ''' </summary>
        Public Shared Function GetWeeklysOp_TallaVex(
            ByRef entityIDs As List(Of Long),
            ByVal endDate As DateTime,
            ByVal days As Integer,
            ByVal minimumSalesPercentage As Double) As DataSet
            ' Size -1 makes this nvarchar(max), so the text written back is not cut to the length
            ' of the text sent. For {12, 7, 30} the value is "12,7,30" and an empty list sends an
            ' empty string. A Nothing list makes String.Join throw ArgumentNullException before
            ' any database call.
            Dim entityIDsParameter As New SqlParameter("@entityIDs", SqlDbType.NVarChar, -1) With {.Direction = ParameterDirection.InputOutput, .Value = String.Join(",", entityIDs)}
            ' The parameter is held in a variable rather than built inline so that its Value can
            ' still be read after execution.
            Dim result As DataSet = DataUtility.ExecuteDataSet("GetWeeklysOp_TallaVex", {
                entityIDsParameter,
                New SqlParameter("@endDate", endDate),
                New SqlParameter("@days", days),
                New SqlParameter("@minimumSalesPercentage", minimumSalesPercentage)})
            ' IsDBNull is tested first because CStr of DBNull throws InvalidCastException, and a
            ' null result yields a new empty list. Otherwise, if "7,30" comes back, the caller's
            ' variable is re-pointed to the list General.GetIdList builds from it with a comma
            ' separator. The caller's original List object is not modified here.
            entityIDs = If(IsDBNull(entityIDsParameter.Value), New List(Of Long), General.GetIdList(CStr(entityIDsParameter.Value), ","c))
            Return result
        End Function

        ''' <summary>
        ''' Same read-back of the id list as GetWeeklysOp_TallaVex, without the
        ''' minimumSalesPercentage argument.
        ''' </summary>
        Public Shared Function GetWeeklysOpTrend_TallaVex(
            ByRef entityIDs As List(Of Long),
            ByVal endDate As DateTime,
            ByVal days As Integer) As DataSet
            Dim entityIDsParameter As New SqlParameter("@entityIDs", SqlDbType.NVarChar, -1) With {.Direction = ParameterDirection.InputOutput, .Value = String.Join(",", entityIDs)}
            Dim result As DataSet = DataUtility.ExecuteDataSet("GetWeeklysOpTrend_TallaVex", {entityIDsParameter, New SqlParameter("@endDate", endDate), New SqlParameter("@days", days)})
            entityIDs = If(IsDBNull(entityIDsParameter.Value), New List(Of Long), General.GetIdList(CStr(entityIDsParameter.Value), ","c))
            Return result
        End Function

        ''' <summary>
        ''' Takes no entity id; only the trading date and the useNet flag reach the command.
        ''' </summary>
        Public Shared Function GetWeekSalesCalculations(ByVal tradingDate As Date, ByVal useNet As Integer) As DataSet
            Return DataUtility.ExecuteDataSet("GetWeekSalesCalculations", {New SqlParameter("@tradingDate", tradingDate), New SqlParameter("@useNet", useNet)})
        End Function

        ''' <summary>
        ''' The HO_ methods from here down all share this signature, in this order: fiscalYear as a
        ''' String (nvarchar), periodNo as an Integer (int) and entityID as a Long (bigint). The
        ''' SalesReportData methods differ here, since they pass periodNo as a string.
        ''' </summary>
        Public Shared Function HO_AvailableMargin(ByVal fiscalYear As String, ByVal periodNo As Integer, ByVal entityID As Long) As DataSet
            Return DataUtility.ExecuteDataSet("HO_AvailableMargin", {
                New SqlParameter("@fiscalYear", fiscalYear),
                New SqlParameter("@periodNo", periodNo),
                New SqlParameter("@entityID", entityID)})
        End Function

        Public Shared Function HO_CashVariance(ByVal fiscalYear As String, ByVal periodNo As Integer, ByVal entityID As Long) As DataSet
            Return DataUtility.ExecuteDataSet("HO_CashVariance", {
                New SqlParameter("@fiscalYear", fiscalYear),
                New SqlParameter("@periodNo", periodNo),
                New SqlParameter("@entityID", entityID)})
        End Function

        Public Shared Function HO_ProductGPByStore(ByVal fiscalYear As String, ByVal periodNo As Integer, ByVal entityID As Long) As DataSet
            Return DataUtility.ExecuteDataSet("HO_ProductGPByStore", {
                New SqlParameter("@fiscalYear", fiscalYear),
                New SqlParameter("@periodNo", periodNo),
                New SqlParameter("@entityID", entityID)})
        End Function

        Public Shared Function HO_PSATracking(ByVal fiscalYear As String, ByVal periodNo As Integer, ByVal entityID As Long) As DataSet
            Return DataUtility.ExecuteDataSet("HO_PSATracking", {
                New SqlParameter("@fiscalYear", fiscalYear),
                New SqlParameter("@periodNo", periodNo),
                New SqlParameter("@entityID", entityID)})
        End Function

        ''' <summary>
        ''' Identical arguments to HO_PSATracking; only the command name differs.
        ''' </summary>
        Public Shared Function HO_PSATrackingNoLikeStores(ByVal fiscalYear As String, ByVal periodNo As Integer, ByVal entityID As Long) As DataSet
            Return DataUtility.ExecuteDataSet("HO_PSATrackingNoLikeStores", {
                New SqlParameter("@fiscalYear", fiscalYear),
                New SqlParameter("@periodNo", periodNo),
                New SqlParameter("@entityID", entityID)})
        End Function

        Public Shared Function HO_Sales(ByVal fiscalYear As String, ByVal periodNo As Integer, ByVal entityID As Long) As DataSet
            Return DataUtility.ExecuteDataSet("HO_Sales", {
                New SqlParameter("@fiscalYear", fiscalYear),
                New SqlParameter("@periodNo", periodNo),
                New SqlParameter("@entityID", entityID)})
        End Function

        ''' <summary>
        ''' Pairs with HO_Sales in the same way that HO_PSATrackingNoLikeStores pairs with
        ''' HO_PSATracking.
        ''' </summary>
        Public Shared Function HO_SalesNoLikeStores(ByVal fiscalYear As String, ByVal periodNo As Integer, ByVal entityID As Long) As DataSet
            Return DataUtility.ExecuteDataSet("HO_SalesNoLikeStores", {
                New SqlParameter("@fiscalYear", fiscalYear),
                New SqlParameter("@periodNo", periodNo),
                New SqlParameter("@entityID", entityID)})
        End Function

        Public Shared Function HO_SellingSkills(ByVal fiscalYear As String, ByVal periodNo As Integer, ByVal entityID As Long) As DataSet
            Return DataUtility.ExecuteDataSet("HO_SellingSkills", {
                New SqlParameter("@fiscalYear", fiscalYear),
                New SqlParameter("@periodNo", periodNo),
                New SqlParameter("@entityID", entityID)})
        End Function

        Public Shared Function HO_SpeedOfService(ByVal fiscalYear As String, ByVal periodNo As Integer, ByVal entityID As Long) As DataSet
            Return DataUtility.ExecuteDataSet("HO_SpeedOfService", {
                New SqlParameter("@fiscalYear", fiscalYear),
                New SqlParameter("@periodNo", periodNo),
                New SqlParameter("@entityID", entityID)})
        End Function

        ''' <summary>
        ''' Same arguments as HO_SpeedOfService, so a caller that needs both result sets makes two
        ''' separate calls and two round trips.
        ''' </summary>
        Public Shared Function HO_SpeedOfServicePerc(ByVal fiscalYear As String, ByVal periodNo As Integer, ByVal entityID As Long) As DataSet
            Return DataUtility.ExecuteDataSet("HO_SpeedOfServicePerc", {
                New SqlParameter("@fiscalYear", fiscalYear),
                New SqlParameter("@periodNo", periodNo),
                New SqlParameter("@entityID", entityID)})
        End Function

        Public Shared Function HO_Statistics(ByVal fiscalYear As String, ByVal periodNo As Integer, ByVal entityID As Long) As DataSet
            Return DataUtility.ExecuteDataSet("HO_Statistics", {
                New SqlParameter("@fiscalYear", fiscalYear),
                New SqlParameter("@periodNo", periodNo),
                New SqlParameter("@entityID", entityID)})
        End Function

        Public Shared Function HO_StockVariance(ByVal fiscalYear As String, ByVal periodNo As Integer, ByVal entityID As Long) As DataSet
            Return DataUtility.ExecuteDataSet("HO_StockVariance", {
                New SqlParameter("@fiscalYear", fiscalYear),
                New SqlParameter("@periodNo", periodNo),
                New SqlParameter("@entityID", entityID)})
        End Function

        ''' <summary>
        ''' Nothing here checks periodNo against any range; the value reaches the command as given.
        ''' </summary>
        Public Shared Function HO_WeeklyBankingMonitor(ByVal fiscalYear As String, ByVal periodNo As Integer, ByVal entityID As Long) As DataSet
            Return DataUtility.ExecuteDataSet("HO_WeeklyBankingMonitor", {
                New SqlParameter("@fiscalYear", fiscalYear),
                New SqlParameter("@periodNo", periodNo),
                New SqlParameter("@entityID", entityID)})
        End Function

        ''' <summary>
        ''' startDate and endDate are passed in the order given, and nothing here checks that
        ''' startDate is not after endDate.
        ''' </summary>
        Public Shared Function ProductMixByEntityByDate(ByVal entityID As Long, ByVal startDate As Date, ByVal endDate As Date) As DataSet
            Return DataUtility.ExecuteDataSet("ProductMixByEntityByDate", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate)})
        End Function
    End Class

End Namespace
