Imports System.Data.SqlClient
Imports Brinofen.Data

Namespace Global.Brinofen.MdxData

    ''' <summary>
    ''' Shared wrappers, each running the stored procedure of the same name and returning its
    ''' DataSet; no instance state is kept, and every argument is a String, so fiscal year, period
    ''' and entity values all reach SQL as text and any parsing or validation happens in the
    ''' procedures.
    ''' </summary>
    Public Class GarleViaReportData

        ''' <summary>
        ''' Sends fiscalYear, periodNo and selectedEntity as @-named parameters; SqlParameter infers
        ''' NVarChar from the String values, and a Nothing argument leaves the Value null, which
        ''' SqlClient does not send, so the procedure's default applies or the call fails.
        ''' </summary>
        Public Shared Function HO_AchievedMargin(ByVal fiscalYear As String, ByVal periodNo As String, ByVal selectedEntity As String) As DataSet
            ' The @-prefixed names must match the parameters HO_AchievedMargin declares.
            Return DataUtility.ExecuteDataSet("HO_AchievedMargin", {
                New SqlParameter("@fiscalYear", fiscalYear),
                New SqlParameter("@periodNo", periodNo),
                New SqlParameter("@selectedEntity", selectedEntity)})
        End Function

        ''' <summary>
        ''' Same three-parameter shape as HO_AchievedMargin; only the procedure name differs.
        ''' </summary>
        Public Shared Function HO_AvailableMargin(ByVal fiscalYear As String, ByVal periodNo As String, ByVal selectedEntity As String) As DataSet
            Return DataUtility.ExecuteDataSet("HO_AvailableMargin", {
                New SqlParameter("@fiscalYear", fiscalYear),
                New SqlParameter("@periodNo", periodNo),
                New SqlParameter("@selectedEntity", selectedEntity)})
        End Function

        ''' <summary>
        ''' Takes several entity ids packed into one string instead of a single selectedEntity; no
        ''' splitting happens here, so the format is whatever HO_CashVariance parses.
        ''' </summary>
        Public Shared Function HO_CashVariance(
            ByVal fiscalYear As String,
            ByVal periodNo As String,
            ByVal multipleEntityIdsString As String) As DataSet
            Return DataUtility.ExecuteDataSet("HO_CashVariance", {
                New SqlParameter("@fiscalYear", fiscalYear),
                New SqlParameter("@periodNo", periodNo),
                New SqlParameter("@multipleEntityIdsString", multipleEntityIdsString)})
        End Function

        ''' <summary>
        ''' Same fiscal year, period and single-entity shape as the margin reports.
        ''' </summary>
        Public Shared Function HO_Discounts(ByVal fiscalYear As String, ByVal periodNo As String, ByVal selectedEntity As String) As DataSet
            Return DataUtility.ExecuteDataSet("HO_Discounts", {
                New SqlParameter("@fiscalYear", fiscalYear),
                New SqlParameter("@periodNo", periodNo),
                New SqlParameter("@selectedEntity", selectedEntity)})
        End Function

        ''' <summary>
        ''' Passes selectedEntity through as text, with no check made here.
        ''' </summary>
        Public Shared Function HO_ProductGPByStore(ByVal fiscalYear As String, ByVal periodNo As String, ByVal selectedEntity As String) As DataSet
            Return DataUtility.ExecuteDataSet("HO_ProductGPByStore", {
                New SqlParameter("@fiscalYear", fiscalYear),
                New SqlParameter("@periodNo", periodNo),
                New SqlParameter("@selectedEntity", selectedEntity)})
        End Function

        Public Shared Function HO_PSATracking(ByVal fiscalYear As String, ByVal periodNo As String, ByVal selectedEntity As String) As DataSet
            Return DataUtility.ExecuteDataSet("HO_PSATracking", {
                New SqlParameter("@fiscalYear", fiscalYear),
                New SqlParameter("@periodNo", periodNo),
                New SqlParameter("@selectedEntity", selectedEntity)})
        End Function

        ''' <summary>
        ''' Takes exactly the same arguments as HO_PSATracking, so switching between the two reports
        ''' only changes the procedure called.
        ''' </summary>
        Public Shared Function HO_PSATrackingNoLikeStores(
            ByVal fiscalYear As String,
            ByVal periodNo As String,
            ByVal selectedEntity As String) As DataSet
            Return DataUtility.ExecuteDataSet("HO_PSATrackingNoLikeStores", {
                New SqlParameter("@fiscalYear", fiscalYear),
                New SqlParameter("@periodNo", periodNo),
                New SqlParameter("@selectedEntity", selectedEntity)})
        End Function

        Public Shared Function HO_Sales(ByVal fiscalYear As String, ByVal periodNo As String, ByVal selectedEntity As String) As DataSet
            Return DataUtility.ExecuteDataSet("HO_Sales", {
                New SqlParameter("@fiscalYear", fiscalYear),
                New SqlParameter("@periodNo", periodNo),
                New SqlParameter("@selectedEntity", selectedEntity)})
        End Function

        ''' <summary>
        ''' Pairs with HO_Sales the same way: identical arguments, a different procedure.
        ''' </summary>
        Public Shared Function HO_SalesNoLikeStores(ByVal fiscalYear As String, ByVal periodNo As String, ByVal selectedEntity As String) As DataSet
            Return DataUtility.ExecuteDataSet("HO_SalesNoLikeStores", {
                New SqlParameter("@fiscalYear", fiscalYear),
                New SqlParameter("@periodNo", periodNo),
                New SqlParameter("@selectedEntity", selectedEntity)})
        End Function

        ''' <summary>
        ''' Passes its three strings straight through and returns the DataSet that DataUtility fills
        ''' from the procedure.
        ''' </summary>
        Public Shared Function HO_SellingSkills(ByVal fiscalYear As String, ByVal periodNo As String, ByVal selectedEntity As String) As DataSet
            Return DataUtility.ExecuteDataSet("HO_SellingSkills", {
                New SqlParameter("@fiscalYear", fiscalYear),
                New SqlParameter("@periodNo", periodNo),
                New SqlParameter("@selectedEntity", selectedEntity)})
        End Function

        Public Shared Function HO_SpeedOfService(ByVal fiscalYear As String, ByVal periodNo As String, ByVal selectedEntity As String) As DataSet
            Return DataUtility.ExecuteDataSet("HO_SpeedOfService", {
                New SqlParameter("@fiscalYear", fiscalYear),
                New SqlParameter("@periodNo", periodNo),
                New SqlParameter("@selectedEntity", selectedEntity)})
        End Function

        ''' <summary>
        ''' Takes the same arguments as HO_SpeedOfService; both return the whole DataSet, with every
        ''' result set the procedure produces.
        ''' </summary>
        Public Shared Function HO_SpeedOfServicePerc(ByVal fiscalYear As String, ByVal periodNo As String, ByVal selectedEntity As String) As DataSet
            Return DataUtility.ExecuteDataSet("HO_SpeedOfServicePerc", {
                New SqlParameter("@fiscalYear", fiscalYear),
                New SqlParameter("@periodNo", periodNo),
                New SqlParameter("@selectedEntity", selectedEntity)})
        End Function

        ''' <summary>
        ''' Like HO_CashVariance, takes a packed string of entity ids, not one entity.
        ''' </summary>
        Public Shared Function HO_Statistics(ByVal fiscalYear As String, ByVal periodNo As String, ByVal multipleEntityIdsString As String) As DataSet
            Return DataUtility.ExecuteDataSet("HO_Statistics", {
                New SqlParameter("@fiscalYear", fiscalYear),
                New SqlParameter("@periodNo", periodNo),
                New SqlParameter("@multipleEntityIdsString", multipleEntityIdsString)})
        End Function

        ''' <summary>
        ''' The only wrapper with two parameters: it sends no entity filter at all.
        ''' </summary>
        Public Shared Function HO_StockVarianceAllEntities(ByVal fiscalYear As String, ByVal periodNo As String) As DataSet
            Return DataUtility.ExecuteDataSet("HO_StockVarianceAllEntities", {New SqlParameter("@fiscalYear", fiscalYear), New SqlParameter("@periodNo", periodNo)})
        End Function

        Public Shared Function HO_StockVarianceForSelectedEntities(
            ByVal fiscalYear As String,
            ByVal periodNo As String,
            ByVal entities As String) As DataSet
            Return DataUtility.ExecuteDataSet("HO_StockVarianceForSelectedEntities", {
                New SqlParameter("@fiscalYear", fiscalYear),
                New SqlParameter("@periodNo", periodNo),
                New SqlParameter("@entities", entities)})
        End Function

        Public Shared Function HO_WeeklyBankingMonitor(
            ByVal fiscalYear As String,
            ByVal periodNo As String,
            ByVal multipleEntityIdsString As String) As DataSet
            Return DataUtility.ExecuteDataSet("HO_WeeklyBankingMonitor", {
                New SqlParameter("@fiscalYear", fiscalYear),
                New SqlParameter("@periodNo", periodNo),
                New SqlParameter("@multipleEntityIdsString", multipleEntityIdsString)})
        End Function
    End Class

End Namespace
