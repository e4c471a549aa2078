Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.Projections
Imports Brinofen.Data
Imports Brinofen.MessageQueuing.Model
Imports Brinofen.Services.BaseSystem.Queues

Namespace Projections
    ''' <summary>
    ''' Forecast adjustments: percentage scales, introduced (promotion) items with their impacts on
    ''' other items, and fixed overrides. Saves queue the forecast cache update for the stores.
    ''' </summary>
    Public Class ForecastingAdjustmentService

        ''' <summary>
        ''' The scalar is a count, and any value above zero means the name is taken. excludingName
        ''' is passed through to the query.
        ''' </summary>
        Public Shared Function CheckIfScaleNameExists(ByVal nameToCheck As String, ByVal excludingName As String) As Boolean
            Return CInt(ForecastingAdjustmentData.qryMMSForecastingAdjustmentScale_CheckNameExists_Scalar(nameToCheck, excludingName)) > 0
        End Function

        ''' <summary>
        ''' Same count check as for scale names, run against introduced item names.
        ''' </summary>
        Public Shared Function CheckIfIntroduceNameExists(ByVal nameToCheck As String, ByVal excludingName As String) As Boolean
            Return CInt(ForecastingAdjustmentData.qryMMSForecastingIntroduceItem_CheckNameExists_Scalar(nameToCheck, excludingName)) > 0
        End Function

        ''' <summary>
        ''' The category enum is passed to the query as its integer value.
        ''' </summary>
        Public Shared Function GetAdjustmentsByDateRange(ByVal type As AdjustmentCategoryType, ByVal startDate As Date, ByVal endDate As Date) As ForecastingAdjustmentIdList
            Dim list As New ForecastingAdjustmentIdList
            Using reader As IDataReader = ForecastingAdjustmentData.qryMMSForecastingAdjustment_ListByDateRange_Reader(CInt(type), startDate, endDate)
                ' One ForecastingAdjustmentId is built per returned row, in query order.
                While reader.Read()
                    list.Add(New ForecastingAdjustmentId(reader))
                End While
            End Using
            Return list
        End Function

        ''' <summary>
        ''' Lists the introduced items the query returns for the store and date, one per row.
        ''' </summary>
        Public Shared Function GetIntroduceItemsByEntityIDDate(ByVal entityId As Long, ByVal selectedDate As Date) As ForecastingIntroduceItemList
            Dim list As New ForecastingIntroduceItemList
            Using reader As IDataReader = ForecastingAdjustmentData.qryMMSForecastingIntroduceItem_ListByEntityIDDate_Reader(entityId, selectedDate)
                While reader.Read()
                    list.Add(New ForecastingIntroduceItem(reader))
                End While
            End Using
            Return list
        End Function

        ''' <summary>
        ''' Lists the scales the query returns for the store and date, one per row.
        ''' </summary>
        Public Shared Function GetScalesByEntityIDDate(ByVal entityId As Long, ByVal selectedDate As Date) As ForecastingAdjustmentScaleList
            Dim list As New ForecastingAdjustmentScaleList
            Using reader As IDataReader = ForecastingAdjustmentData.qryMMSForecastingAdjustmentScale_ListByEntityIDDate_Reader(entityId, selectedDate)
                While reader.Read()
                    list.Add(New ForecastingAdjustmentScale(reader))
                End While
            End Using
            Return list
        End Function

        Public Shared Function GetOverrideAdjustmentsByEntityIDsDateRange(ByVal entityIds As List(Of Long), ByVal startDate As Date, ByVal endDate As Date) As ForecastingAdjustmentFixedOverrideList
            Dim list As New ForecastingAdjustmentFixedOverrideList
            ' The store ids go to the query as one comma-separated string. An empty list gives an
            ' empty string.
            Using reader As IDataReader = ForecastingAdjustmentData.qryMMSForecastingAdjustmentFixedOverride_ListByEntityIDsDateRange_Reader(String.Join(",", entityIds), startDate, endDate)
                While reader.Read()
                    list.Add(New ForecastingAdjustmentFixedOverride(reader))
                End While
            End Using
            Return list
        End Function

        ''' <summary>Saves the scale (by name) for the base store and its listed stores, then queues their cache update.</summary>
        Public Shared Sub InsertUpdateScaleMultiStores(ByVal scale As ForecastingAdjustmentScale)
            ' The base store id and the listed stores are passed as separate arguments, the listed
            ' ones joined with commas.
            ForecastingAdjustmentData.qryMMSForecastingAdjustmentScale_InsertUpdateMultiStores(scale.Name, scale.Reason, scale.Scale, scale.StartDateTime, scale.EndDateTime, scale.AboveStore,
                                                                                             scale.CreatedByEntityID, scale.EntityID, String.Join(",", scale.EntityIds))
            ' The message is sent only after the save returns, and it carries the scale object
            ' itself. ForecastingCacheService.InsertScaleToCacheForEntities, which handles that
            ' action, merges the base store with the listed stores.
            Dim message As New ForecastAdjustmentMessage(ForecastMessage.ForecastAction.InsertScaleToCacheForEntities, scale)
            message.Send()
        End Sub

        ''' <summary>Saves the introduced item for the base store and its listed stores, then queues their cache update.</summary>
        Public Shared Sub InsertIntroduceItemMultiStores(ByVal item As ForecastingIntroduceItem)
            ' The base store goes first, followed by the listed stores. Distinct removes repeats:
            ' base 5 with list {5, 7} gives "5,7".
            Dim storeIds As New List(Of Long) From {item.EntityID}
            storeIds.AddRange(item.EntityIDs)
            ' The scalar is the id of the new introduced item. It is the only way the queued
            ' message identifies what to apply.
            Dim introduceId = CLng(ForecastingAdjustmentData.qryMMSForecastingIntroduceItem_InsertMultiStores_Scalar(item.Name, item.SalesItemID, item.IntroduceDateStart, item.IntroduceDateEnd, item.Scale,
                item.ReverseOut, item.LimitedTimeOffer, item.AboveStore, item.CopySalesItemID, item.CopyDateStart, item.CopyDateEnd, item.CreatedByEntityID, String.Join(",", storeIds.Distinct())))
            ' The message carries the same de-duplicated store list as the insert, so the cache
            ' update covers exactly the saved stores.
            Dim message As New ForecastAdjustmentMessage(ForecastMessage.ForecastAction.InsertIntroduceItemsAndImpactsToCacheForEntities, New List(Of Long) From {introduceId}, storeIds.Distinct().ToList())
            message.Send()
        End Sub

        ''' <summary>Saves each impact (the share of an item's sales the introduced item takes).</summary>
        Public Shared Sub InsertIntroduceItemImpact(ByVal impacts As List(Of ForecastingIntroduceItemImpact), ByVal taskController As RENVATEC.Utilities.ITaskController)
            ' Each impact is inserted with its own call; no transaction is passed.
            For Each impact In impacts
                ForecastingAdjustmentData.qryMMSForecastingIntroduceItemImpact_Insert(impact)
            Next
        End Sub

        ''' <summary>Saves the imported cannibalisation (impacts of a promotion on other items) against the named introduced item.</summary>
        Public Shared Sub InsertIntroduceItemImpact(ByVal import As ForecastCannibalisationImport, ByVal taskController As RENVATEC.Utilities.ITaskController)
            ' Matching the import to its introduced item happens inside the query; the service
            ' only hands over the import object.
            ForecastingAdjustmentData.qryMMSForecastingIntroduceItemImpact_InsertFromImport(import)
        End Sub

    End Class
End Namespace
