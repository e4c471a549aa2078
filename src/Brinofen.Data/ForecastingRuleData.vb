Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Each member is Shared and wraps one stored procedure. It builds SqlParameters from its
    ''' arguments and passes them, with the procedure name and the optional transaction, to
    ''' DataUtility. It then returns DataUtility's result either as is or converted to the declared
    ''' return type.
    ''' </summary>
    Public Class ForecastingRuleData

        Public Shared Function qryRENVATECForecastingRule_CheckRuleNameExists_Scalar(
            ByVal nameToCheck As String,
            ByVal excludingName As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' CInt converts whatever object DataUtility.ExecuteScalar returns. Nothing becomes 0,
            ' a boxed Integer passes through unchanged, and DBNull.Value raises
            ' InvalidCastException, so a NULL result from the procedure shows up here as an
            ' exception rather than as 0. Both names are String values, which SqlParameter infers
            ' as NVarChar.
            Return CInt(DataUtility.ExecuteScalar("qryRENVATECForecastingRule_CheckRuleNameExists", {New SqlParameter("@nameToCheck", nameToCheck), New SqlParameter("@excludingName", excludingName)}, Nothing, transaction))
        End Function

        ''' <summary>
        ''' The ID is taken as Object, unlike the Short used by the GetByForecastingRuleID reader,
        ''' so the SqlDbType sent depends on the runtime value. A boxed Short gives SmallInt and a
        ''' boxed Integer gives Int.
        ''' </summary>
        Public Shared Function qryRENVATECForecastingRule_Delete(
            ByVal forecastingRuleID As Object,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECForecastingRule_Delete", {New SqlParameter("@forecastingRuleID", forecastingRuleID)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECForecastingRule_GetByForecastingRuleID_Reader(
            ByVal forecastingRuleID As Short,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' The Short ID makes SqlParameter infer SmallInt. The reader is returned unread, so
            ' advancing and closing it is left to the caller.
            Return DataUtility.ExecuteReader("qryRENVATECForecastingRule_GetByForecastingRuleID", {New SqlParameter("@forecastingRuleID", forecastingRuleID)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECForecastingRule_GetRuleByName_Reader(
            ByVal ruleName As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECForecastingRule_GetRuleByName", {New SqlParameter("@ruleName", ruleName)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECForecastingRule_Insert(
            ByVal name As Object,
            ByVal description As Object,
            ByVal interval As Object,
            ByVal intervalGrouping As Object,
            ByVal weeks As Object,
            ByVal removeHighLow As Object,
            ByVal useBudget As Object,
            ByVal lastYearWeighting As Object,
            ByVal forecastingRuleID As Object,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' Every field arrives as Object, so a caller may pass a typed value or DBNull.Value.
            ' forecastingRuleID goes last as an ordinary input parameter, whereas Update puts it
            ' first.
            Return DataUtility.ExecuteNonQuery("qryRENVATECForecastingRule_Insert", {
                New SqlParameter("@name", name),
                New SqlParameter("@description", description),
                New SqlParameter("@interval", interval),
                New SqlParameter("@intervalGrouping", intervalGrouping),
                New SqlParameter("@weeks", weeks),
                New SqlParameter("@removeHighLow", removeHighLow),
                New SqlParameter("@useBudget", useBudget),
                New SqlParameter("@lastYearWeighting", lastYearWeighting),
                New SqlParameter("@forecastingRuleID", forecastingRuleID)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECForecastingRule_Update(
            ByVal forecastingRuleID As Object,
            ByVal name As Object,
            ByVal description As Object,
            ByVal interval As Object,
            ByVal intervalGrouping As Object,
            ByVal weeks As Object,
            ByVal removeHighLow As Object,
            ByVal useBudget As Object,
            ByVal lastYearWeighting As Object,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' Sends the same eight fields as Insert plus the ID. Because every argument is Object,
            ' the compiler does not check the runtime type, and each value reaches the procedure
            ' as whatever SqlDbType it infers.
            Return DataUtility.ExecuteNonQuery("qryRENVATECForecastingRule_Update", {
                New SqlParameter("@forecastingRuleID", forecastingRuleID),
                New SqlParameter("@name", name),
                New SqlParameter("@description", description),
                New SqlParameter("@interval", interval),
                New SqlParameter("@intervalGrouping", intervalGrouping),
                New SqlParameter("@weeks", weeks),
                New SqlParameter("@removeHighLow", removeHighLow),
                New SqlParameter("@useBudget", useBudget),
                New SqlParameter("@lastYearWeighting", lastYearWeighting)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECForecastingRuleEntity_GetByEntities_Reader(
            ByVal entityIds As String,
            ByVal alwaysReturnDefault As Boolean,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' alwaysReturnDefault is a Boolean and is sent as Bit. entityIds is a single String,
            ' so any set of IDs must already be packed into that one value before this call.
            Return DataUtility.ExecuteReader("qryRENVATECForecastingRuleEntity_GetByEntities", {
                New SqlParameter("@entityIds", entityIds),
                New SqlParameter("@alwaysReturnDefault", alwaysReturnDefault)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECForecastingRuleEntity_InsertUpdate(
            ByVal splitIds As Object,
            ByVal updateForecastingRuleID As Object,
            ByVal updateCopyEntityID As Object,
            ByVal updateCopyDateEnd As Object,
            ByVal forecastingRuleID As Object,
            ByVal copyEntityID As Object,
            ByVal copyDateEnd As Object,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' The seven values are sent as pairs of update-prefixed and plain parameters. Each is
            ' Object, so any of them may carry DBNull.Value or a typed value, and its SqlDbType
            ' follows that runtime type.
            Return DataUtility.ExecuteNonQuery("qryRENVATECForecastingRuleEntity_InsertUpdate", {
                New SqlParameter("@splitIds", splitIds),
                New SqlParameter("@updateForecastingRuleID", updateForecastingRuleID),
                New SqlParameter("@updateCopyEntityID", updateCopyEntityID),
                New SqlParameter("@updateCopyDateEnd", updateCopyDateEnd),
                New SqlParameter("@forecastingRuleID", forecastingRuleID),
                New SqlParameter("@copyEntityID", copyEntityID),
                New SqlParameter("@copyDateEnd", copyDateEnd)}, Nothing, transaction)
        End Function
    End Class

End Namespace
