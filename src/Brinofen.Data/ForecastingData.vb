Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Shared wrappers for forecast imports, module settings, export and projections. The import
    ''' inserts build their parameters with RepositoryMapper.Parameters from a comma-separated name
    ''' list followed by the values in the same order. Adding or moving a value therefore means
    ''' changing the name list in step with the arguments.
    ''' </summary>
    Public Class ForecastingData

        ''' <summary>
        ''' Sends the entity ID together with the import object; unlike the detail inserts below it
        ''' takes no businessDay.
        ''' </summary>
        Public Shared Function qryMMSForecastImport_Insert(
            ByVal entityID As Long,
            ByVal forecastImport As Object,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSForecastImport_Insert", RepositoryMapper.Parameters("entityID,forecastImport", entityID, forecastImport), Nothing, transaction)
        End Function

        ''' <summary>
        ''' The name list entityID,businessDay,inventoryItemDetail matches the three values after
        ''' it, position by position.
        ''' </summary>
        Public Shared Function qryMMSForecastImportInventoryItemDetail_Insert(
            ByVal entityID As Long,
            ByVal businessDay As Date,
            ByVal inventoryItemDetail As Object,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSForecastImportInventoryItemDetail_Insert", RepositoryMapper.Parameters("entityID,businessDay,inventoryItemDetail", entityID, businessDay, inventoryItemDetail), Nothing, transaction)
        End Function

        ''' <summary>
        ''' Same three-part shape as the inventory item detail insert, with the metric detail object
        ''' in third place.
        ''' </summary>
        Public Shared Function qryMMSForecastImportMetricDetail_Insert(
            ByVal entityID As Long,
            ByVal businessDay As Date,
            ByVal metricDetail As Object,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSForecastImportMetricDetail_Insert", RepositoryMapper.Parameters("entityID,businessDay,metricDetail", entityID, businessDay, metricDetail), Nothing, transaction)
        End Function

        ''' <summary>
        ''' Same shape again, with the sales item detail object in third place.
        ''' </summary>
        Public Shared Function qryMMSForecastImportSalesItemDetail_Insert(
            ByVal entityID As Long,
            ByVal businessDay As Date,
            ByVal salesItemDetail As Object,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSForecastImportSalesItemDetail_Insert", RepositoryMapper.Parameters("entityID,businessDay,salesItemDetail", entityID, businessDay, salesItemDetail), Nothing, transaction)
        End Function

        Public Shared Function qryMMSForecastModuleSetting_GetByEntityIDModuleID_Reader(
            ByVal entityId As Long,
            ByVal moduleId As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' Both values are fixed-type parameters: the Long entity ID goes as BigInt and the
            ' Integer module ID as Int.
            Return DataUtility.ExecuteReader("qryMMSForecastModuleSetting_GetByEntityIDModuleID", {New SqlParameter("@entityId", entityId), New SqlParameter("@moduleId", moduleId)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Runs through ExecuteNonQuery, so no exported rows are read back here; the caller gets
        ''' only the Integer result.
        ''' </summary>
        Public Shared Function qryMMSForecast_ExportDetails(
            ByVal entityId As Long,
            ByVal startDate As Date,
            ByVal endDate As Date,
            ByVal userID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSForecast_ExportDetails", {
                New SqlParameter("@entityId", entityId),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate),
                New SqlParameter("@userID", userID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Twelve parameters, all required. The three ID lists are Strings, the three flags are
        ''' Booleans sent as Bit, and brandId is a Long sent as BigInt. interval and filter are
        ''' passed through unchanged as Int, so their meaning is fixed by the command, not by this
        ''' method.
        ''' </summary>
        Public Shared Function qryMMSForecast_ListProjections_Reader(
            ByVal entityId As Long,
            ByVal startDate As Date,
            ByVal endDate As Date,
            ByVal interval As Integer,
            ByVal measureList As String,
            ByVal salesItemIds As String,
            ByVal itemIds As String,
            ByVal filter As Integer,
            ByVal byServiceType As Boolean,
            ByVal getCurrentDayActualSales As Boolean,
            ByVal forecastOnly As Boolean,
            ByVal brandId As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSForecast_ListProjections", {
                New SqlParameter("@entityId", entityId),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate),
                New SqlParameter("@interval", interval),
                New SqlParameter("@measureList", measureList),
                New SqlParameter("@salesItemIds", salesItemIds),
                New SqlParameter("@itemIds", itemIds),
                New SqlParameter("@filter", filter),
                New SqlParameter("@byServiceType", byServiceType),
                New SqlParameter("@getCurrentDayActualSales", getCurrentDayActualSales),
                New SqlParameter("@forecastOnly", forecastOnly),
                New SqlParameter("@brandId", brandId)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' scale is a Double sent as Float. The result is returned as a raw Object, so the caller
        ''' must convert it and allow for Nothing or DBNull.
        ''' </summary>
        Public Shared Function qryMMSForecastingAdjustment_IsOverLimit_Scalar(
            ByVal entityId As Long,
            ByVal startDate As Date,
            ByVal endDate As Date,
            ByVal scale As Double,
            Optional ByVal transaction As SqlTransaction = Nothing) As Object
            Return DataUtility.ExecuteScalar("qryMMSForecastingAdjustment_IsOverLimit", {
                New SqlParameter("@entityId", entityId),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate),
                New SqlParameter("@scale", scale)}, Nothing, transaction)
        End Function

    End Class

End Namespace
