Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Shared wrappers over forecasting adjustment, scale, introduce-item and cache commands. Many
    ''' arguments are typed Object, so each parameter's SQL type is inferred from the runtime value:
    ''' a Date goes as DateTime, a Double as Float and a String as NVarChar. A parameter whose Value
    ''' is Nothing counts to ADO.NET as not supplied, so a caller wanting SQL NULL passes
    ''' DBNull.Value in an Object argument. Lists of entity or store IDs travel as one String
    ''' parameter, not one parameter per ID.
    ''' </summary>
    Public Class ForecastingAdjustmentData

        ''' <summary>
        ''' startDate and endDate go as DateTime, including any time part the caller leaves on them.
        ''' For example, an end date of midnight is not the same value as the end of that day.
        ''' </summary>
        Public Shared Function qryMMSForecastingAdjustmentFixedOverride_ListByEntityIDsDateRange_Reader(
            ByVal entityIds As String,
            ByVal startDate As Date,
            ByVal endDate As Date,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSForecastingAdjustmentFixedOverride_ListByEntityIDsDateRange", {
                New SqlParameter("@entityIds", entityIds),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Returns the scalar as a raw Object with no conversion, so the caller must allow for
        ''' Nothing or DBNull before reading it as a flag or count. Both names are always sent,
        ''' including excludingName.
        ''' </summary>
        Public Shared Function qryMMSForecastingAdjustmentScale_CheckNameExists_Scalar(
            ByVal nameToCheck As String,
            ByVal excludingName As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As Object
            Return DataUtility.ExecuteScalar("qryMMSForecastingAdjustmentScale_CheckNameExists", {New SqlParameter("@nameToCheck", nameToCheck), New SqlParameter("@excludingName", excludingName)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Besides the eight Object values, the single entityID and the String list entityIds are
        ''' both sent. There is no output parameter, so nothing identifying the saved scale comes
        ''' back; the caller gets only the Integer from ExecuteNonQuery.
        ''' </summary>
        Public Shared Function qryMMSForecastingAdjustmentScale_InsertUpdateMultiStores(
            ByVal name As Object,
            ByVal reason As Object,
            ByVal scale As Object,
            ByVal startDateTime As Object,
            ByVal endDateTime As Object,
            ByVal aboveStore As Object,
            ByVal createdByEntityID As Object,
            ByVal entityID As Object,
            ByVal entityIds As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSForecastingAdjustmentScale_InsertUpdateMultiStores", {
                New SqlParameter("@name", name),
                New SqlParameter("@reason", reason),
                New SqlParameter("@scale", scale),
                New SqlParameter("@startDateTime", startDateTime),
                New SqlParameter("@endDateTime", endDateTime),
                New SqlParameter("@aboveStore", aboveStore),
                New SqlParameter("@createdByEntityID", createdByEntityID),
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@entityIds", entityIds)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' selectedDate is one DateTime value rather than a range, matching the introduce-item list
        ''' by entity and date further down.
        ''' </summary>
        Public Shared Function qryMMSForecastingAdjustmentScale_ListByEntityIDDate_Reader(
            ByVal entityId As Long,
            ByVal selectedDate As Date,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSForecastingAdjustmentScale_ListByEntityIDDate", {New SqlParameter("@entityId", entityId), New SqlParameter("@selectedDate", selectedDate)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' The Integer type value is sent ahead of the range; the dates carry any time part the
        ''' caller leaves on them.
        ''' </summary>
        Public Shared Function qryMMSForecastingAdjustment_ListByDateRange_Reader(
            ByVal type As Integer,
            ByVal startDate As Date,
            ByVal endDate As Date,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSForecastingAdjustment_ListByDateRange", {
                New SqlParameter("@type", type),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Both ID lists are single String parameters; no per-item parameters are built.
        ''' </summary>
        Public Shared Function qryMMSForecastingCache_InsertIntroduceItemsAndImpacts(
            ByVal introduceItemIds As String,
            ByVal entityIds As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSForecastingCache_InsertIntroduceItemsAndImpacts", {New SqlParameter("@introduceItemIds", introduceItemIds), New SqlParameter("@entityIds", entityIds)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Takes the same name, entity list and start and end values as the multi-store scale save.
        ''' A caller can therefore pass the same arguments to both, in one transaction if it
        ''' supplies one.
        ''' </summary>
        Public Shared Function qryMMSForecastingCache_InsertScale(
            ByVal name As Object,
            ByVal entityIds As String,
            ByVal startDateTime As Object,
            ByVal endDateTime As Object,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSForecastingCache_InsertScale", {
                New SqlParameter("@name", name),
                New SqlParameter("@entityIds", entityIds),
                New SqlParameter("@startDateTime", startDateTime),
                New SqlParameter("@endDateTime", endDateTime)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSForecastingIntroduceItemImpact_Insert(
            ByVal impact As Object,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' The parameter list comes from RepositoryMapper.Parameters instead of SqlParameter
            ' objects built here, and the name is given without the @ prefix used elsewhere.
            Return DataUtility.ExecuteNonQuery("qryMMSForecastingIntroduceItemImpact_Insert", RepositoryMapper.Parameters("impact", impact), Nothing, transaction)
        End Function

        Public Shared Function qryMMSForecastingIntroduceItemImpact_InsertFromImport(
            ByVal import As Object,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' Built the same way as the impact insert, with the single name import paired with the
            ' object.
            Return DataUtility.ExecuteNonQuery("qryMMSForecastingIntroduceItemImpact_InsertFromImport", RepositoryMapper.Parameters("import", import), Nothing, transaction)
        End Function

        ''' <summary>
        ''' Same contract as the scale name check: a raw Object result that may be Nothing or
        ''' DBNull, with both names always sent.
        ''' </summary>
        Public Shared Function qryMMSForecastingIntroduceItem_CheckNameExists_Scalar(
            ByVal nameToCheck As String,
            ByVal excludingName As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As Object
            Return DataUtility.ExecuteScalar("qryMMSForecastingIntroduceItem_CheckNameExists", {New SqlParameter("@nameToCheck", nameToCheck), New SqlParameter("@excludingName", excludingName)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' The only insert in this class that goes through ExecuteScalar, so the caller gets the
        ''' command's scalar back as an unconverted Object. The ID list here is passed as storeIds,
        ''' not entityIds.
        ''' </summary>
        Public Shared Function qryMMSForecastingIntroduceItem_InsertMultiStores_Scalar(
            ByVal name As Object,
            ByVal salesItemID As Object,
            ByVal introduceDateStart As Object,
            ByVal introduceDateEnd As Object,
            ByVal scale As Object,
            ByVal reverseOut As Object,
            ByVal limitedTimeOffer As Object,
            ByVal aboveStore As Object,
            ByVal copySalesItemID As Object,
            ByVal copyDateStart As Object,
            ByVal copyDateEnd As Object,
            ByVal createdByEntityID As Object,
            ByVal storeIds As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As Object
            Return DataUtility.ExecuteScalar("qryMMSForecastingIntroduceItem_InsertMultiStores", {
                New SqlParameter("@name", name),
                New SqlParameter("@salesItemID", salesItemID),
                New SqlParameter("@introduceDateStart", introduceDateStart),
                New SqlParameter("@introduceDateEnd", introduceDateEnd),
                New SqlParameter("@scale", scale),
                New SqlParameter("@reverseOut", reverseOut),
                New SqlParameter("@limitedTimeOffer", limitedTimeOffer),
                New SqlParameter("@aboveStore", aboveStore),
                New SqlParameter("@copySalesItemID", copySalesItemID),
                New SqlParameter("@copyDateStart", copyDateStart),
                New SqlParameter("@copyDateEnd", copyDateEnd),
                New SqlParameter("@createdByEntityID", createdByEntityID),
                New SqlParameter("@storeIds", storeIds)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSForecastingIntroduceItem_ListByEntityIDDate_Reader(
            ByVal entityId As Long,
            ByVal selectedDate As Date,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSForecastingIntroduceItem_ListByEntityIDDate", {New SqlParameter("@entityId", entityId), New SqlParameter("@selectedDate", selectedDate)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Keyed on one entity ID and a date range, both sent as fixed types, unlike the
        ''' Object-typed arguments of the scale and item saves.
        ''' </summary>
        Public Shared Function qryMMSForecastingRollingCache_Update(
            ByVal entityId As Long,
            ByVal startDate As Date,
            ByVal endDate As Date,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSForecastingRollingCache_Update", {
                New SqlParameter("@entityId", entityId),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate)}, Nothing, transaction)
        End Function

    End Class

End Namespace
