Imports System.Collections.Generic
Imports Brinofen.BusinessObjects
Imports Brinofen.Data.Calendaring
Imports Brinofen.Data.Calendaring.ActionItemData
Imports System.Data
Imports System.Data.SqlClient
Imports MMS.Utilities
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling
Imports Brinofen.Data
Imports Brinofen.Data.Loyalty
Imports System.Linq
Imports Brinofen.Services.Labour
Imports Brinofen.Core.Services

''' <summary>
''' Reads, generates and saves calendar series (ActionItem) and their day occurrences
''' (ActionItemInstance). Int32.MinValue and Int64.MinValue are used throughout as "no zone" and "no
''' entity" markers.
''' </summary>
Public Class ActionItemService

#Region "Public shared methods"
    ''' <summary>
    ''' Gets an action item by action item id
    ''' </summary>
    ''' <param name="actionItemID"></param>
    ''' <returns></returns>
    ''' <remarks>Returns nothing if calendar item not found.
    ''' Fully populates object.  
    ''' </remarks>
    ''' 
    Public Shared Function GetActionItemById(ByVal actionItemID As Integer, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As ActionItem
        Dim actionItem As ActionItem = Nothing
        Try
            Using reader As IDataReader = qryMMSActionItem_GetById_Reader(actionItemID, transaction)
                If reader.Read() Then
                    actionItem = ActionItemFactory.Create(reader)
                End If
            End Using
        Catch ex As Exception
            ' When the "Service Policy" handler returns False, the exception is swallowed and the
            ' method returns Nothing, or whatever default it was holding.
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return actionItem
    End Function

    ''' <summary>
    ''' Gets all available Action Items for that Zone (by ActionType). 
    ''' </summary>
    ''' <param name="actionTypeID"></param>
    ''' <returns></returns>
    ''' <remarks>
    ''' Fully populates object
    ''' </remarks>
    Public Shared Function GetByTypeZone(ByVal actionTypeID As Integer, ByVal zoneID As Integer) As ActionItemList

        ' Types not allowed by customisation 177 return an empty list without querying the
        ' database.
        If GetAllowableActionTypes.Contains(CType(actionTypeID, ActionItem.ActionType)) = False Then
            Return New ActionItemList
        End If

        Dim items As ActionItemList = Nothing
        Try
            Using reader As IDataReader = qryMMSActionItem_GetByTypeZone_Reader(actionTypeID, zoneID)
                items = New ActionItemList(reader)
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return items
    End Function

    Public Shared Function GetDueDeliveriesForDay(ByVal entityID As Long, ByVal startDate As Date, ByVal endDate As Date) As ActionItemInstanceList
        Dim items As ActionItemInstanceList = Nothing
        Try
            items = New ActionItemInstanceList
            'Should all be date to date - but would be slightly out of sync with old (due on day way)?
            startDate = startDate.AddDays(-CustomisationService.GetCustomisation(374, entityID, Nothing))
            Using reader As IDataReader = qryMMSActionItemInstance_GetDueDeliveries_Reader(entityID, startDate, endDate)
                While reader.Read()
                    Dim aii As ActionItemInstance = New ActionItemInstance(reader, False)
                    aii.ActionItem = ActionItemFactory.Create(reader)
                    aii.DerivedInstance = ActionItemFactory.CreateDerivedItemInstance(aii, True)
                    items.Add(aii)
                End While
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return items
    End Function

    ''' <summary>
    ''' Gets all current instances for the specified entityID and for a specified date range between an earliest date
    ''' for now to the end date. Will use Brinofen.Customisation 374 to decide whether to get store only/both store and zone instances.
    ''' This is used by the screens - the filter arguments therefore are for user selectable parameteres 
    ''' (Entity,dates,Activity Type, vendor class etc...). The last one is in the future when we extend to Order Tracker.
    ''' A dictionary is returned - key being the date of the instances, value being the list of instances.
    ''' Does NOT fully populate actionitem object
    ''' </summary>
    ''' <param name="filterArguments"></param>
    ''' <returns></returns>
    ''' <remarks>Fully populates object</remarks>
    Public Shared Function GetAllInstancesIncludeZones(filterArguments As ActionItemFilterArguments,
                                                       zoneTypeId As Integer,
                                                       Optional includeDerived As Boolean = True) _
                                                       As Dictionary(Of Date, ActionItemInstanceList)
        ' This changes the caller's filterArguments. On return, EntityID is Int64.MinValue if
        ' entityID was positive, and ZoneID holds the last zone queried.
        filterArguments.ZoneID = Int32.MinValue
        Dim entityID As Long = filterArguments.EntityID
        Dim allInstances As Dictionary(Of Date, ActionItemInstanceList) = GetAllInstances(filterArguments, includeDerived)

        ' Zone instances are added only for a positive entity. Otherwise the store pass alone is
        ' returned.
        If entityID > 0 Then
            filterArguments.EntityID = Int64.MinValue
            Dim zones As List(Of Zone)
            If zoneTypeId > 0 Then
                zones = EntityZoneService.GetAllZonesForEntityAndZoneTypeId(entityID, zoneTypeId)
            Else
                zones = EntityZoneService.GetAllZonesForEntity(entityID)
            End If
            For Each zv As Zone In zones
                Dim potentialInstances As Dictionary(Of Date, ActionItemInstanceList)
                filterArguments.ZoneID = zv.ZoneId
                potentialInstances = GetAllInstances(filterArguments, includeDerived)
                MergeActionItemInstances(allInstances, potentialInstances)
            Next
        End If
        Return allInstances
    End Function

    Private Shared Sub MergeActionItemInstances(allInstances As Dictionary(Of Date, ActionItemInstanceList),
                                                potentialInstances As Dictionary(Of Date, ActionItemInstanceList))
        For Each iDayCounter As Date In potentialInstances.Keys
            For Each iInstance As ActionItemInstance In potentialInstances(iDayCounter)
                ' Both dictionaries come from GetAllInstances over the same dates, so each day key
                ' exists in allInstances. Instances already present are not added again.
                If (allInstances(iDayCounter).ContainsInstance(iInstance) = False) Then
                    allInstances(iDayCounter).Add(iInstance)
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Gets all current instances for the specified entityID and for a specified date range 
    ''' between an earliest date for now to the end date. Includes both real instances from 
    ''' db and generates occurances.
    ''' The filter arguments therefore
    ''' are for user selectable parameteres (Entity,dates,Activity Type, vendor class etc...).
    ''' A dictionary is returned - key being the date of the instances, value being the list of instances.
    ''' Does NOT fully populate actionitem object.  <remarks> The Dictionary must be initialised with a new
    ''' ActionitemInstanceList for every instance.  They are initiated as the zone events service loops through
    ''' and add instances only if at least one exists.  Therefore a lookup from a date without an instance
    ''' will throw an exception.
    '''</remarks>
    ''' </summary>
    ''' <param name="filterArguments"></param>
    ''' <returns></returns>
    ''' <remarks>Fully populates object.  .</remarks>
    Public Shared Function GetAllInstances(filterArguments As ActionItemFilterArguments,
                                           Optional includeDerived As Boolean = True) _
                                           As Dictionary(Of Date, ActionItemInstanceList)

        ' Stored instances, moved instances and generated occurrences are fetched separately and
        ' then merged day by day.
        Dim instancesInDataBase As Dictionary(Of Date, ActionItemInstanceList) =
            GetInstancesByEntityAndDates(filterArguments)
        Dim modifiedInstances As Dictionary(Of Date, ActionItemInstanceList) =
            GetModifiedInstancesByEntityAndDates(filterArguments)
        Dim generatedInstances As Dictionary(Of Date, ActionItemInstanceList) = GenerateInstances(filterArguments)

        Dim fa As ActionItemFilterArguments = filterArguments
        Dim dayCounter As Date
        dayCounter = fa.EarliestDate.Date
        ' This loop indexes all three dictionaries directly for every day from EarliestDate to
        ' EndDate. Each builder must create an entry, even an empty one, for every day in that
        ' range, or a KeyNotFoundException is thrown.
        While (dayCounter <= fa.EndDate)
            For Each aii As ActionItemInstance In generatedInstances(dayCounter)
                If instancesInDataBase(dayCounter).ContainsInstance(aii) = False Then
                    ' A generated occurrence is added only when no stored instance matches it on
                    ' this day, and no stored instance was moved away from this day. Otherwise a
                    ' moved or edited occurrence would show twice.
                    If modifiedInstances(dayCounter).ContainsModifiedInstance(aii) = False Then
                        instancesInDataBase(dayCounter).Add(aii)
                    End If
                End If
            Next
            dayCounter = dayCounter.AddDays(1)
        End While

        If includeDerived Then
            Dim derivedItems As Dictionary(Of Date, ActionItemInstanceList) =
                BuildDerivedInstances(instancesInDataBase, fa.EarliestDate, fa.EndDate)

            dayCounter = fa.EarliestDate.Date
            While (dayCounter <= fa.EndDate)
                For Each derivedInstance As ActionItemInstance In derivedItems(dayCounter)
                    ' Derived instances go to the day of their own ActionItemDate, which can
                    ' differ from the day of the instance they came from.
                    instancesInDataBase(derivedInstance.ActionItemDate.Date).Add(derivedInstance)
                Next
                dayCounter = dayCounter.AddDays(1)
            End While
        End If

        Return instancesInDataBase
    End Function

    Public Shared Function GetAllGlobalInstances(filterArguments As ActionItemFilterArguments,
                                                 Optional includeDerived As Boolean = True) _
                                                 As Dictionary(Of Date, ActionItemInstanceList)
        Dim entityID As Long = filterArguments.EntityID
        Dim zoneID As Integer = filterArguments.ZoneID
        ' Both IDs are cleared so the query is not limited to one store or zone, then restored
        ' before returning. Only items with neither an entity nor a zone are kept.
        filterArguments.EntityID = Int64.MinValue
        filterArguments.ZoneID = Int32.MinValue
        Dim allInstances As Dictionary(Of Date, ActionItemInstanceList) = GetAllInstances(filterArguments,
                                                                                          includeDerived)
        Dim allGlobalInstances As New Dictionary(Of Date, ActionItemInstanceList)

        For Each kvp As KeyValuePair(Of Date, ActionItemInstanceList) In allInstances
            Dim globalList As New List(Of ActionItemInstance)
            For Each actionItemInstance As ActionItemInstance In kvp.Value
                If actionItemInstance.ActionItem.EntityID = Int64.MinValue _
                And actionItemInstance.ActionItem.ZoneID = Int32.MinValue Then
                    globalList.Add(actionItemInstance)
                End If
            Next
            Dim aiil As New ActionItemInstanceList
            aiil.AddRange(globalList)
            allGlobalInstances.Add(kvp.Key, aiil)
        Next
        filterArguments.EntityID = entityID
        filterArguments.ZoneID = zoneID
        Return allGlobalInstances
    End Function

    Public Shared Function GetAllLabourInstances(filterArguments As ActionItemFilterArguments) _
                                                 As Dictionary(Of Date, ActionItemInstanceList)
        ' An unset zone is filled from the entity's zone. This also changes the caller's
        ' filterArguments.
        If filterArguments.ZoneID = Int32.MinValue Then
            Dim entityzone = AnalysisService.GetEntityZone(filterArguments.EntityID)
            filterArguments.ZoneID = entityzone.ZoneID
        End If

        Dim allLabourInstances As New Dictionary(Of Date, ActionItemInstanceList)

        'This *should* be the entire field - but it is not currently used.
        Dim allGlobalInstances As Dictionary(Of Date, ActionItemInstanceList) = GetAllGlobalInstances(filterArguments)
        Dim allInstances As Dictionary(Of Date, ActionItemInstanceList) = GetAllInstances(filterArguments)

        For Each kvpGlobal As KeyValuePair(Of Date, ActionItemInstanceList) In allGlobalInstances
            Dim instanceDate As Date = kvpGlobal.Key
            ' Global instances are appended without a duplicate check. A date missing from
            ' allInstances takes the global list object itself.
            If allInstances.ContainsKey(instanceDate) Then
                'Ignore the warnings - we know it's present.
                allInstances(instanceDate).AddRange(kvpGlobal.Value)
            Else
                allInstances.Add(instanceDate, kvpGlobal.Value)
            End If
        Next

        Return allInstances
    End Function

    ''' <summary>
    ''' Get Instances for Particular Day.  
    ''' If Customisation is more than one day this will also get subsequent instances and filter back where appropriate to get
    ''' all instances that occur between dateToGet and the last date to look ahead for an instance.
    ''' eg. 
    ''' An action item is created with date2 customisation of +/- 1 day.  
    ''' Instances get created for date2 - 1 day.  
    ''' If we call this for say Tuesday, thise item would not appear on TVD (instance on Wednesday).
    ''' This fuction will retrieve all instances which occur in the lookahead period of 
    ''' (Date2 - 1) and will select the original instance, the instances on  that date (Wednesday) and instances which 
    ''' had been moved (before Wednesday or after Wednesday within the lookahead period.
    ''' eg. Customisation 239 is 7 days.  Current date is Tuesday 1 Jan.  The system will return any
    ''' instances which are current due to occur between 1 Jan and 7 Jan.
    ''' This looks better on screen so that if Wed is moved to Fri, it still shows on the original Wednesday on the TVD.
    ''' </summary>
    ''' <param name="entityID"></param>
    ''' <param name="zoneID"></param>
    ''' <param name="dateToGet"></param>
    ''' <returns>Returns empty list of none found.  Fully populates item.</returns>
    ''' <remarks></remarks>
    Public Shared Function GetSpecificInstancesForDay(ByVal entityID As Long, _
                                                      ByVal zoneID As Integer, _
                                                      ByVal dateToGet As Date, _
                                                      ByVal actionType As ActionItem.ActionType) As ActionItemInstanceList

        Dim lookaheadDays As Long = CustomisationService.GetCustomisation(239, 0, Nothing)
        Dim generatedInstances As New Dictionary(Of Date, ActionItemInstanceList)
        Dim filterArguments As New ActionItemFilterArguments
        With filterArguments
            .StartDate = dateToGet
            ' Customisation 239 is read with entity 0, so one lookahead length applies to every
            ' store.
            .EndDate = dateToGet.AddDays(lookaheadDays)
            .EntityID = entityID
            .ZoneID = zoneID
            .ActionTypeID = CType(actionType, Short)
        End With

        generatedInstances = GetAllInstances(filterArguments, False)
        Dim derivedItems As Dictionary(Of Date, ActionItemInstanceList) =
            BuildDerivedInstances(generatedInstances, filterArguments.StartDate, filterArguments.EndDate)
        For Each derivedList As ActionItemInstanceList In derivedItems.Values
            For Each derivedInstance As ActionItemInstance In derivedList
                generatedInstances(derivedInstance.ActionItemDate.Date).Add(derivedInstance)
            Next
        Next

        ' With a lookahead of zero or less, only dateToGet's own instances are returned.
        If lookaheadDays > 0 Then
            Dim lookaheadDate As Date
            lookaheadDate = dateToGet.AddDays(1)

            ' Only the days after dateToGet and before EndDate are scanned. With a lookahead of 7
            ' and dateToGet 1 Jan, EndDate is 8 Jan and days 2 to 7 Jan are checked.
            While lookaheadDate < filterArguments.EndDate

                For Each aii As ActionItemInstance In generatedInstances(lookaheadDate)
                    ' A later instance is also listed on dateToGet when its day distance is within
                    ' OrderPriorDaysToShow. For example, an instance on 4 Jan seen from 1 Jan is 3
                    ' days away and shows if that value is 3 or more.
                    If ((lookaheadDate.Subtract(dateToGet)).Days <= aii.ActionItem.OrderPriorDaysToShow) Then
                        ' This adds to the same list that is returned, so the result holds both
                        ' the day's own instances and the look-ahead ones.
                        generatedInstances(dateToGet).Add(aii)
                    End If
                Next
                lookaheadDate = lookaheadDate.AddDays(1)

            End While
        End If

        Return generatedInstances(dateToGet)

    End Function

    ''' <summary>
    ''' Generates a dictionary for dates in ascending order of instances for Action Items set to repeat, 
    ''' using the ActionItemList parameter of MMSActionItems.
    ''' If Action Items with no dates (entire range) generate instances also.
    ''' Does NOT fully populate actionitem object.</summary>
    ''' <param name="filterArguments">
    ''' The classes filter arguments.</param>
    ''' <returns>Generate a stack of ActionItemInstances for ActionItems with a date constraint
    ''' retrieved from Calender_Item..mktCalendarItem_ListByEntity.
    ''' Does NOT populate actionItem object
    ''' </returns>
    ''' <remarks>Fully populates object
    ''' Option filter parameters exist for the client purposes.  
    ''' For example, OrderClassID is used for Order Tracking only.</remarks>
    Public Shared Function GenerateInstances(filterArguments As ActionItemFilterArguments) _
                                             As Dictionary(Of Date, ActionItemInstanceList)
        Return GenerateInstances(ListActionItemsByEntity(filterArguments), filterArguments.EarliestDate,
                                 filterArguments.EndDate)
    End Function

    Public Shared Function GenerateInstancesByActionTypeDateRange(filterArguments As ActionItemFilterArguments) _
                                                                  As Dictionary(Of Date, ActionItemInstanceList)
        Return GenerateInstances(GetActionItemsByActionTypeDateRange(filterArguments), filterArguments.EarliestDate,
                                 filterArguments.EndDate)
    End Function

    Public Shared Function GetActionItemsByActionTypeDateRange(filterArguments As ActionItemFilterArguments) _
                                                               As ActionItemList
        Dim items As New ActionItemList
        Dim fa As ActionItemFilterArguments = filterArguments
        Try
            Using reader As IDataReader = GetByActionTypeDateRange_Reader(CType(fa.ActionTypeID, Integer),
                                                                          fa.StartDate.Date, fa.EndDate.Date)
                While reader.Read()
                    Dim actionItem As ActionItem = ActionItemFactory.Create(reader)
                    items.Add(actionItem)
                End While
            End Using

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return items
    End Function

    Public Shared Function GetActionItemsByActionItemId(actionItemId As Integer) As ActionItemInstanceList
        Dim items As New ActionItemInstanceList

        Try
            Using reader As IDataReader = qryMMSActionItemInstance_GetByActionItemId_Reader(actionItemId)
                While reader.Read()
                    Dim aii As ActionItemInstance = New ActionItemInstance(reader, False)
                    aii.ActionItem = ActionItemFactory.Create(reader)
                    aii.DerivedInstance = ActionItemFactory.CreateDerivedItemInstance(aii, True)
                    items.Add(aii)
                End While
            End Using

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return items
    End Function

    ''' <summary>
    ''' Gets all relevant MMSActionItem rows from the DB.
    ''' Fully populates object.</summary>
    ''' <remarks>
    ''' Optional filter parameters exist for client purposes.
    ''' For example, OrderClassID is used for Order Tracking only.</remarks>
    ''' <param name="filterArguments"></param>
    ''' <returns>A List of MMSActionItems matching the appropriate query as ga.MMSActionItem_ListByEntity.
    ''' </returns>
    Public Shared Function ListActionItemsByEntity(filterArguments As ActionItemFilterArguments) As ActionItemList
        Dim items As New ActionItemList

        Dim fa As ActionItemFilterArguments = filterArguments
        Try
            Using reader As IDataReader = qryMMSActionItem_ListByEntity_Reader(fa.ActionItemID, fa.EntityID, fa.ZoneID,
                                                                               fa.ActionTypeID, fa.VendorID,
                                                                               fa.OrderClassID)
                While reader.Read()
                    Dim actionItem As ActionItem = ActionItemFactory.Create(reader)
                    items.Add(actionItem)
                End While
            End Using

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return items
    End Function

    ''' <summary>
    '''  Generates a dictionary for dates in ascending order of instances for Action Items set to repeat, 
    ''' using the ActionItemList parameter of MMSActionItems.
    ''' If Action Items with no dates (entire range) generate instances also.
    ''' Does NOT fully populate actionitem object.
    ''' </summary>
    ''' <param name="actionItems"></param>
    ''' <returns>
    ''' Dictionary containing instances for each day between start and end date, whether there are instances or not.
    ''' </returns>
    ''' <remarks>'The Dictionary must be initialised with a new ActionItemInstanceList for every instance.  
    ''' They are initiated as the zone events service loops through
    ''' and add instances only if at least one exists.  Therefore a lookup from a date without an instance
    ''' will throw an exception.</remarks>
    Public Shared Function GenerateInstances(actionItems As ActionItemList, startDate As Date, enddate As Date) _
                                             As Dictionary(Of Date, ActionItemInstanceList)
        Dim instances As New Dictionary(Of Date, ActionItemInstanceList)

        Dim dayCounter As Date = startDate.Date
        While dayCounter <= enddate
            Dim dayList As New ActionItemInstanceList
            For Each item As ActionItem In actionItems
                If item.MatchesDate(dayCounter) Then
                    Dim itemInstance As New ActionItemInstance(item, dayCounter)
                    dayList.Add(itemInstance)

                End If
            Next
            ' Every day in the range gets a list, even when no item matches, because callers index
            ' this dictionary by day without checking for the key.
            instances.Add(dayCounter, dayList)
            dayCounter = dayCounter.AddDays(1)
        End While
        Return instances
    End Function

    Public Shared Function SaveOrderActionItem(actionItem As ActionItem) As Integer
        Return InsertActionItem(actionItem)
    End Function

    Public Shared Function GetNextInstancesBySeries(
                                              currentInstance As ActionItemInstance,
                                              itemTypesToGet As List(Of ActionItem.ActionType),
                                              ByVal instancesToGet As Integer,
                                              maxDeliveryDaysPastOrder As Integer) _
                                              As ActionItemInstanceList
        Dim filterArguments As New ActionItemFilterArguments With {.StartDate = currentInstance.ActionItemDate}
        filterArguments.EndDate = filterArguments.StartDate.AddDays(maxDeliveryDaysPastOrder)
        ' Limits the search to the same action type and series as the current instance.
        filterArguments.ActionTypeID = CType(currentInstance.ActionItem.ActionTypeID, Short)
        filterArguments.ActionItemID = currentInstance.ActionItemID

        Return GetNextInstances(filterArguments, itemTypesToGet, instancesToGet, maxDeliveryDaysPastOrder)
    End Function

    Public Shared Function GetNextInstancesByOrder(
                                             currentInstance As ActionItemInstance,
                                             itemTypesToGet As List(Of ActionItem.ActionType),
                                             ByVal instancesToGet As Integer,
                                             maxDeliveryDaysPastOrder As Integer,
                                             entityID As Long) _
                                             As ActionItemInstanceList
        Dim filterArguments As New ActionItemFilterArguments
        With filterArguments
            .StartDate = currentInstance.ActionItemDate
            ' The search window spans maxDeliveryDaysPastOrder days either side of the order date.
            .EarliestDate = .StartDate.AddDays(-maxDeliveryDaysPastOrder)
            .EndDate = .StartDate.AddDays(maxDeliveryDaysPastOrder) ' This is the Max Transaction DelDateTime we are interested.
            .ActionTypeID = CType(currentInstance.ActionItem.ActionTypeID, Short)
            .VendorID = currentInstance.ActionItem.VendorID
            .OrderClassID = currentInstance.ActionItem.OrderClassID
            .EntityID = entityID 'Entity here is very important since it controls the ZoneID
            .ZoneID = Int32.MinValue

            'NOTE:
            'There isn't any source to read this Delivery Undefined value from so we should be having most probable 
            'culprit that gets the Existing Item Series re-scheduled.
            'Although the only One thing available that can be used is OriginalDate
            .RequireDate = currentInstance.ActionItemDate.AddMinutes(currentInstance.DerivedItemOffset).Date

        End With

        Dim storeInstances As ActionItemInstanceList = GetNextInstances(filterArguments, itemTypesToGet, instancesToGet,
                                                                        maxDeliveryDaysPastOrder)

        Dim zoneIds As List(Of Integer) = EntityZoneService.GetOrderingZoneIds(entityID, False)
        If zoneIds.Any Then

            filterArguments.EarliestDate = filterArguments.StartDate.AddDays(-maxDeliveryDaysPastOrder)

            Dim zoneInstances As ActionItemInstanceList = New ActionItemInstanceList

            ' Zone passes clear EntityID and query one ordering zone at a time. Results from all
            ' zones are collected before being merged with the store results under the
            ' instancesToGet limit.
            For Each zid As Integer In zoneIds
                filterArguments.ZoneID = zid
                filterArguments.EntityID = Int64.MinValue
                zoneInstances.AddRange(GetNextInstances(filterArguments, itemTypesToGet, instancesToGet,
                                                        maxDeliveryDaysPastOrder))
            Next

            Return storeInstances.Merge(zoneInstances, instancesToGet)

        End If
        Return storeInstances

    End Function

    Public Shared Sub SaveActionItem(actionItem As ActionItem, Optional transaction As SqlClient.SqlTransaction = Nothing)
        ' An ActionItemID of 0 marks a new series; any other value is updated.
        If actionItem.ActionItemID = 0 Then
            InsertActionItem(actionItem, transaction)
        Else
            UpdateActionItem(actionItem, transaction)
        End If
    End Sub

    ''' <summary>
    ''' Insert statement for SIMPLE field types (not composite data such as collections).  These values
    ''' must be passed from the client side.
    ''' See mktActionItemCalendar_Insert for matching values.
    ''' Sets the shared variables that are passed ByRef on return.</summary>
    ''' <param name="actionItem">ActionItem to insert.  
    ''' ActionItem is a shared (Business Object) library from a first class primary business object
    ''' Fields should before being passed to this method.</param>
    ''' <returns>Returns the number of rows afftected (not currently used)</returns>
    ''' <remarks>ActionItemID is set by a ByRef variable 
    ''' when the object is passed to the stored procedure (ie. not a ByVal)</remarks>
    Public Shared Function InsertActionItem(actionItem As ActionItem,
                                            Optional transaction As SqlClient.SqlTransaction = Nothing) As Integer
        Dim rows As Integer = -1
        Dim priceUpdateEffectiveTo As Date = MxConstants.DATETIME_NULL

        Try
            With actionItem
                ' A null PriceUpdateEffectiveTo is passed as the DATETIME_NULL sentinel, because
                ' the parameter is a non-nullable Date.
                If .PriceUpdateEffectiveTo IsNot Nothing Then
                    priceUpdateEffectiveTo = CType(.PriceUpdateEffectiveTo, Date)
                End If
                rows = qryMMSActionItem_Insert(CType(.ActionTypeID, Integer),
                                               .EntityID,
                                               .ZoneID,
                                               .Title,
                                               .Description,
                                               .DatePatternID,
                                               CType(.Status, Short),
                                               .IsActive,
                                               .InjectWorkFlow,
                                               .ReminderInMinutes,
                                               .ActionItemIDParent,
                                               CType(.Pattern.Frequency, Integer),
                                               .Pattern.Interval,
                                               CType(.Pattern.OffSet, Integer),
                                               .Pattern.MonthDay,
                                               .Pattern.DateMonth,
                                               .Pattern.Occurences,
                                               .Pattern.StartDate,
                                               .Pattern.EndDate,
                                               .Pattern.DaysOfWeek,
                                               .OrderTypeID,
                                               .VendorID,
                                               .OrderClassID,
                                               .OrderFrequency,
                                               .OrderRequiredOffset,
                                               .OrderPriorDaysToShow,
                                               .DeliveryAcceptCutOffHours,
                                               .VendorEntityStandardOrderID,
                                               .AutoSubmit,
                                               .OrderCutoffMinutes,
                                               .CheckedListID,
                                               .ReportID,
                                               CType(.ReportTimingID, Integer),
                                               .ForecastAdjustmentTypeID,
                                               .ForecastAdjustmentTypeAboveStore,
                                               .PriceUpdateVendorCode,
                                               .PriceUpdateVendorItemCode,
                                               .PriceUpdateItemCode,
                                               .PriceUpdateZone,
                                               .PriceUpdateDescription,
                                               .PriceUpdatePrice,
                                               .PriceUpdatePurchaseUOM,
                                               .PriceUpdateInventoryUOM,
                                               .PriceUpdateConversionFactor,
                                               priceUpdateEffectiveTo, .PriceUpdateImportReference,
                                               .WorkRestrictionApplies, .PayAdjustmentApplies, .ActionItemID,
                                               CType(.HolidayType, Integer), transaction)
                ' Keeps the Pattern's DatePatternID equal to the item's after the insert.
                .Pattern.DatePatternID = .DatePatternID
            End With
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        ' Returns -1 when the policy swallows an exception.
        Return rows
    End Function

    Public Shared Sub AuditCalendarAction(typeOfAudit As AuditItem.AuditEvent, actionItem As ActionItem)
        Dim zoneID As String, entityID As String
        ' Int32.MinValue and Int64.MinValue mean no zone or store, and are written to the audit
        ' text as "None".
        zoneID = If(actionItem.ZoneID = Int32.MinValue, "None", actionItem.ZoneID.ToString)
        entityID = If(actionItem.EntityID = Int64.MinValue, "None", actionItem.EntityID.ToString)
        AuditService.Audit(
            New AuditableItem(
                AuditService.GetStandardAuditItem(AuditItem.AuditCategory.CalendarEvents, typeOfAudit,
                                                  EnumUtils(Of AuditItem.AuditEvent).GetDescription(typeOfAudit),
                                                  String.Format(
                                                      "Item type: {0}. Series item. Zone: {1}, Store: {2}, Title: {3}, Description: {4}, Date: {5}, Ocurrences: {6}, Frequency: {7}.",
                                                      EnumUtils(Of ActionItem.ActionType).GetDescription(
                                                          actionItem.ActionTypeID), zoneID, entityID, actionItem.Title,
                                                      actionItem.Description, actionItem.Pattern.StartDate,
                                                      actionItem.Pattern.Occurences,
                                                      actionItem.Pattern.Frequency), transaction:=Nothing), Nothing), False, Nothing)
    End Sub

    Public Shared Sub AuditCalendarAction(typeOfAudit As AuditItem.AuditEvent,
                                          actionItemInstance As ActionItemInstance)
        Dim zoneID As String, entityID As String
        zoneID = If(actionItemInstance.ActionItem.ZoneID = Int32.MinValue, "None",
                     actionItemInstance.ActionItem.ZoneID.ToString)
        ' The store comes from the instance, but the zone comes from its series item.
        entityID = If(actionItemInstance.EntityID = Int64.MinValue, "None", actionItemInstance.EntityID.ToString)
        AuditService.Audit(
            New AuditableItem(
                AuditService.GetStandardAuditItem(AuditItem.AuditCategory.CalendarEvents, typeOfAudit,
                                                  EnumUtils(Of AuditItem.AuditEvent).GetDescription(typeOfAudit),
                                                  String.Format(
                                                      "Item type: {0}. Single occurrence item. Zone: {1}, Store: {2}, Title: {3}, Description: {4}, Date: {5}.",
                                                      EnumUtils(Of ActionItem.ActionType).GetDescription(
                                                          actionItemInstance.ActionItem.ActionTypeID), zoneID, entityID,
                                                      actionItemInstance.Title, actionItemInstance.Description,
                                                      actionItemInstance.ActionItemDate), transaction:=Nothing), Nothing), False, Nothing)
    End Sub

    ''' <summary>
    ''' Change Single Instance not complete update - everything changes.  This is adding a new single instance, 
    ''' not series in Week Final.
    ''' Update statement for all simple field types (not composite data such as collections).  These fields
    ''' should before being passed to this method.
    ''' See mktActionItemCalendar_Update for matching values.</summary>
    ''' <param name="actionItem"></param>
    ''' <returns>Returns the number of rows affected (not currently used)</returns>
    ''' <remarks>
    ''' When updating in Week Final, the only valid items are data in MMSActionItem (ie. the series),
    ''' since that is the only escape clause.  
    ''' As such, any series update is in fact an insert.  
    ''' That is, when a series is edited, the current series becomes an instance and a new series item
    ''' with the edited parameters is created.
    ''' 
    ''' ReturnValue does not work in an update
    ''' WorkFlow has a recursive dependancy on ActionItem because it gets the actionitem to set itself to 
    ''' completed when ended in WorkFlow
    ''' </remarks>
    Public Shared Function UpdateActionItem(actionItem As ActionItem, Optional transaction As SqlClient.SqlTransaction = Nothing) As Integer
        Dim rows As Integer = -1
        Dim priceUpdateEffectiveTo As Date = MxConstants.DATETIME_NULL
        Try
            With actionItem
                If .PriceUpdateEffectiveTo IsNot Nothing Then
                    priceUpdateEffectiveTo = CType(.PriceUpdateEffectiveTo, Date)
                End If
                Dim doAppend As Boolean = False

                ' When the caller's item has an entity but the stored series has none, the global
                ' series is left unchanged. A new entity-specific series is inserted with the
                ' global one as its parent.
                If .EntityID <> Int64.MinValue Then
                    ' The stored item must exist: GetActionItemById returns Nothing when not
                    ' found, and the EntityID read below then fails.
                    Dim aiParent As ActionItem = GetActionItemById(.ActionItemID, transaction)
                    If aiParent.EntityID = Int64.MinValue Then
                        doAppend = True
                    End If
                End If
                If doAppend Then
                    '1. Create NEW Entity Based Item
                    .ActionItemIDParent = .ActionItemID
                    rows = InsertActionItem(actionItem, transaction)
                Else

                    rows = qryMMSActionItem_Update(.ActionItemID, CType(.ActionTypeID, Integer), .EntityID, .ZoneID,
                                                   .Title, .Description, .DatePatternID,
                                                   CType(.Status, Int16), .IsActive, .InjectWorkFlow,
                                                   .ReminderInMinutes, .ActionItemIDParent,
                                                   CType(.Pattern.Frequency, Integer), .Pattern.Interval,
                                                   CType(.Pattern.OffSet, Integer), .Pattern.MonthDay,
                                                   .Pattern.DateMonth, .Pattern.Occurences, .Pattern.StartDate,
                                                   .Pattern.EndDate, .Pattern.DaysOfWeek,
                                                   .OrderTypeID, .VendorID, .OrderClassID, .OrderFrequency,
                                                   .OrderRequiredOffset, .OrderPriorDaysToShow,
                                                   .DeliveryAcceptCutOffHours,
                                                   .VendorEntityStandardOrderID, .AutoSubmit, .OrderCutoffMinutes,
                                                   .CheckedListID, .ReportID, CType(.ReportTimingID, Integer),
                                                   .ForecastAdjustmentTypeID, .ForecastAdjustmentTypeAboveStore,
                                                   .PriceUpdateVendorCode,
                                                   .PriceUpdateVendorItemCode, .PriceUpdateItemCode,
                                                   .PriceUpdateZone, .PriceUpdateDescription, .PriceUpdatePrice,
                                                   .PriceUpdatePurchaseUOM, .PriceUpdateInventoryUOM,
                                                   .PriceUpdateConversionFactor,
                                                   priceUpdateEffectiveTo, .PriceUpdateImportReference,
                                                   .WorkRestrictionApplies, .PayAdjustmentApplies,
                                                   CType(.HolidayType, Integer), transaction
                        )
                End If
            End With
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return rows
    End Function

    Public Shared Sub MarkActionItemInstanceComplete(ByVal actionItemInstanceId As Integer, _
                                                     Optional ByVal markDerivedComplete As Boolean = False)
        Dim actionItemInstance As ActionItemInstance
        actionItemInstance = GetInstanceById(actionItemInstanceId)
        If markDerivedComplete Then
            actionItemInstance.Status = ActionItemInstance.StatusType.DerivedComplete
        Else
            actionItemInstance.Status = ActionItemInstance.StatusType.Complete
        End If
        ' The status is saved before workflow is told, so workflow reads the new status.
        ' GetInstanceById returns Nothing for an unknown ID, and this line then fails.
        UpdateInstance(actionItemInstance)

        WorkflowService.TryMarkWorkFlowActionItemInstanceComplete(actionItemInstance.ActionItemInstanceID, _
                                                                  actionItemInstance.EntityID)

    End Sub

    Public Shared Function GetInstanceById(ByVal actionItemInstanceID As Integer, _
                                           Optional transaction As SqlClient.SqlTransaction = Nothing) As ActionItemInstance
        Dim actionItemInstance As ActionItemInstance = Nothing

        Try
            Using reader As IDataReader = qryMMSActionItemInstance_GetById_Reader(actionItemInstanceID,
                                                                                  CType(transaction, SqlTransaction))
                If reader.Read() Then
                    actionItemInstance = New ActionItemInstance(reader, False)
                    actionItemInstance.ActionItem = ActionItemFactory.Create(reader)
                End If
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return actionItemInstance
    End Function

    'This section	
    ''	1. changes changes made to Instance - apply all changes to current instance without amending originaldate
    ''	2. changes made to the date - just apply status and date change - keep the same originaldate
    Public Shared Sub SaveInstance(actionItemInstance As ActionItemInstance,
                                   Optional ByVal instanceDate As Date = Nothing,
                                   Optional transaction As SqlClient.SqlTransaction = Nothing)

        'Statis is already set by function calling this one.
        With actionItemInstance
            ' Disconnected instances keep their status. Any other instance becomes Detached when
            ' its date differs from OriginalDate, and Connected when it matches. This runs before
            ' the derived branch changes ActionItemDate.
            If Not (.ConnectedStatus = ActionItemInstance.ConnectedStatusType.Disconnected) _
               Then
                If Not .ActionItemDate = .OriginalDate Then
                    .ConnectedStatus = ActionItemInstance.ConnectedStatusType.Detached
                Else
                    .ConnectedStatus = ActionItemInstance.ConnectedStatusType.Connected
                End If
            End If

            If actionItemInstance.IsDerived Then
                If .ActionItemInstanceID = 0 Then
                    'Create instance - add the date offset.
                    Dim aii As ActionItemInstance =
                            CreateInstanceFromItem(actionItemInstance.ActionItemID, actionItemInstance.EntityID,
                                                   instanceDate, transaction)
                    ' The new row is created from the series item on instanceDate and is then
                    ' moved back by the item's DerivedItemOffset. OriginalDate is set to that
                    ' moved-back date.
                    aii.ActionItemDate = aii.ActionItemDate.AddMinutes(-aii.ActionItem.DerivedItemOffset)
                    aii.OriginalDate = aii.ActionItemDate
                    ' The stored offset is the item's offset plus the minutes between the edited
                    ' derived date and instanceDate. For example, with an item offset of 1440,
                    ' instanceDate 1 Jan 00:00 and a derived date of 3 Jan 06:00, the offset is
                    ' 1440 + 3240 = 4680.
                    aii.DerivedItemOffset = aii.ActionItem.DerivedItemOffset +
                                            CType(actionItemInstance.ActionItemDate.Subtract(instanceDate).TotalMinutes,
                                                  Integer)
                    aii.IsDerived = True
                    If actionItemInstance.TransactionSalesOrderID <> 0 Then
                        aii.TransactionSalesOrderID = actionItemInstance.TransactionSalesOrderID
                        aii.Status = ActionItemInstance.StatusType.Ordered
                    End If
                    ' Only the new object built here is inserted. The actionItemInstance passed in
                    ' is not saved and keeps its ID of 0.
                    InsertInstance(aii, transaction)
                Else
                    Dim parentItem As ActionItemInstance = GetInstanceById(actionItemInstance.ActionItemInstanceID,
                                                                           transaction)
                    ' For a stored derived instance, the move is recorded in DerivedItemOffset,
                    ' not in the date. The offset is the minutes from the stored row's date to the
                    ' edited date. For example, stored 1 Jan 00:00 and edited to 2 Jan 12:00 gives
                    ' 2160. The date is then reset to OriginalDate before the update.
                    actionItemInstance.DerivedItemOffset =
                        CType(actionItemInstance.ActionItemDate.Subtract(parentItem.ActionItemDate).TotalMinutes,
                              Integer)
                    actionItemInstance.ActionItemDate = actionItemInstance.OriginalDate
                    UpdateInstance(actionItemInstance, transaction)
                End If
                'Case 1:Not a Derived Instance	
            ElseIf (.ActionItemInstanceID = 0) Then
                InsertInstance(actionItemInstance, transaction)
            Else 'Case 2 - existing instance
                UpdateInstance(actionItemInstance, transaction)
            End If
        End With
    End Sub

    Public Shared Function InsertInstance(actionItemInstance As ActionItemInstance,
                                          Optional transaction As SqlClient.SqlTransaction = Nothing) As Integer
        Dim rows As Integer = -1

        Try
            With actionItemInstance
                rows = InsertActionItemInstance(.ActionItemInstanceID, .ActionItemID, .EntityID, .ActionItemDate,
                                                CType(.Status, Short),
                                                CType(.ConnectedStatus, Short), .Title, .Description, .Notes,
                                                .OriginalDate, .IsDerived,
                                                .DerivedItemOffset, .TransactionSupplyOrderID,
                                                .TransactionSalesOrderID, .Flags,
                                                transaction)
            End With
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return rows
    End Function

    Public Shared Function UpdateInstance(actionItemInstance As ActionItemInstance,
                                          Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Integer
        Dim rows As Integer = -1

        Try
            With actionItemInstance
                rows = UpdateActionItemInstance(.ActionItemInstanceID, .ActionItemID, .EntityID, .ActionItemDate,
                                                CType(.Status, Short),
                                                CType(.ConnectedStatus, Short), .Title, .Description, .Notes,
                                                .OriginalDate, .IsDerived,
                                                .DerivedItemOffset, .TransactionSupplyOrderID,
                                                .TransactionSalesOrderID, .Flags, transaction)
            End With
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return rows
    End Function

    Public Shared Function GetInstancesByEntityAndDates(filterArguments As ActionItemFilterArguments) _
                                                        As Dictionary(Of Date, ActionItemInstanceList)
        Dim fa As ActionItemFilterArguments = filterArguments
        Dim instances As Dictionary(Of Date, ActionItemInstanceList) = BuildInstanceListDictionary(fa.EarliestDate,
                                                                                                   fa.EndDate)

        Try
            Using reader As IDataReader =
                      qryMMSActionItemInstance_GetByEntityAndDates_Reader(fa.ActionItemID, fa.EntityID, fa.ZoneID,
                                                                          fa.ActionTypeID, fa.VendorID, fa.OrderClassID,
                                                                          fa.EarliestDate, fa.EndDate)
                While reader.Read()
                    Dim instance As New ActionItemInstance(reader, False)
                    instance.ActionItem = ActionItemFactory.Create(reader)
                    instances(instance.ActionItemDate.Date).Add(instance)
                End While
            End Using

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return instances
    End Function

    Public Shared Function GetModifiedInstancesByEntityAndDates(filterArguments As ActionItemFilterArguments) _
                                                                As Dictionary(Of Date, ActionItemInstanceList)
        Dim fa As ActionItemFilterArguments = filterArguments
        Dim instances As Dictionary(Of Date, ActionItemInstanceList) = BuildInstanceListDictionary(fa.EarliestDate,
                                                                                                   fa.EndDate)

        Try
            Using reader As IDataReader =
                      qryMMSActionItemInstance_GetModifiedByEntityAndDates_Reader(fa.ActionItemID, fa.EntityID,
                                                                                  fa.ZoneID,
                                                                                  fa.ActionTypeID, fa.VendorID,
                                                                                  fa.OrderClassID,
                                                                                  fa.EarliestDate, fa.EndDate)
                While reader.Read()
                    Dim instance As New ActionItemInstance(reader, False)
                    instance.ActionItem = ActionItemFactory.Create(reader)
                    ' Modified instances are keyed by OriginalDate, not by their current date.
                    ' GetAllInstances looks them up on the generated day, so an occurrence moved
                    ' away from that day is not generated again there.
                    instances(instance.OriginalDate.Date).Add(instance)
                End While
            End Using

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return instances
    End Function

    ''' <summary>
    ''' Get single action item instance based on the order item
    ''' </summary>
    ''' <param name="transactionSupplyOrderID"></param>
    ''' <returns>Returns nothing if item not found</returns>
    ''' <remarks>Fully populates item</remarks>
    Public Shared Function GetInstanceByOrderId(ByVal transactionSupplyOrderID As Long,
                                                Optional transaction As SqlClient.SqlTransaction = Nothing) _
                                                As ActionItemInstance
        Dim actionItemInstance As ActionItemInstance = Nothing
        Try
            Using reader As IDataReader =
                      qryMMSActionItemInstance_GetByOrderId_Reader(transactionSupplyOrderID,
                                                                   CType(transaction, SqlTransaction))
                If reader.Read() Then
                    actionItemInstance = New ActionItemInstance(reader, False)
                    actionItemInstance.ActionItem = ActionItemFactory.Create(reader)
                End If
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return actionItemInstance
    End Function

    Public Shared Function GetInstanceBySalesOrderId(ByVal transactionSalesOrderID As Long) As ActionItemInstance
        Dim actionItemInstance As ActionItemInstance = Nothing

        Try
            Using reader As IDataReader = qryMMSActionItemInstance_GetBySalesOrderId_Reader(transactionSalesOrderID)
                If reader.Read() Then
                    actionItemInstance = New ActionItemInstance(reader, False)
                    actionItemInstance.ActionItem = ActionItemFactory.Create(reader)
                End If
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return actionItemInstance
    End Function

    ''' <summary>
    ''' Generates an instance based on provided ActionItemID, EntityID and OrderDate.
    ''' Does NOT loop through whole collections of actionitems for the entity.
    ''' Generates some first order criteria for that action item on that date.</summary>
    ''' <param name="actionItemID"></param>
    ''' <param name="entityID"></param>
    ''' <param name="dateForInstance"></param>
    ''' <returns>Returns nothing if instance could not be generated based on the action item.
    ''' </returns>
    ''' <remarks></remarks>
    Public Shared Function CreateInstanceFromItem(ByVal actionItemID As Integer, ByVal entityID As Long,
                                                  ByVal dateForInstance As Date,
                                                  Optional transaction As SqlClient.SqlTransaction = Nothing) _
                                                  As ActionItemInstance
        Dim item As ActionItem = GetActionItemById(actionItemID, transaction)
        Dim actionItemInstance As New ActionItemInstance(item, dateForInstance)
        'Bit of an oversight on ActionItemInstance code if undefined EntityID in ActionItem
        If actionItemInstance.EntityID = Int64.MinValue Then
            actionItemInstance.EntityID = entityID
        End If
        Return actionItemInstance

    End Function

    Public Shared Function GetInstance(entityID As Long, actionItemID As Integer, actionItemInstanceID As Integer,
                                       orderDate As Date) As ActionItemInstance
        If actionItemInstanceID = 0 Then
            Return CreateInstanceFromItem(actionItemID, entityID, orderDate)
        End If
        Return GetInstanceById(actionItemInstanceID)
    End Function

    Public Shared Function GetInstanceByForecastFixed(entityId As Long, forecastDate As Date) As Integer

        Try
            Return qryMMSActionItemInstance_GetByForecastFixed_Scalar(entityId, forecastDate)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        ' Returns 0 when the policy swallows an exception, so 0 means either no match or a handled
        ' failure.
        Return 0
    End Function

    ''' <summary>
    ''' Gets all of the allowed action types, as permitted by Brinofen.Customisation 177.
    ''' </summary>
    ''' <returns>A list of Action Item Types
    ''' </returns>
    Public Shared Function GetAllowableActionTypes() As List(Of ActionItem.ActionType)
        Dim types As New List(Of ActionItem.ActionType)
        Dim allowableTypes As Long
        allowableTypes = CustomisationService.GetCustomisation(177, 0, Nothing)

        For Each actionType As ActionItem.ActionType In System.Enum.GetValues(GetType(ActionItem.ActionType))
            ' Unknown is skipped, so it is never returned as allowable, whatever the mask holds.
            If actionType <> ActionItem.ActionType.Unknown Then
                Dim bit As Long
                ' Each action type owns one bit of the customisation 177 mask: type n maps to bit
                ' 2^(n-1). For example, type 3 maps to bit 4, and a mask of 5 (binary 101) allows
                ' types 1 and 3 only. The power is computed as a Double and then converted to
                ' Long.
                bit = CType(2 ^ (actionType - 1), Long)
                If (allowableTypes And bit) = bit Then
                    types.Add(actionType)
                End If
            End If

        Next

        Return types

    End Function

    ''' <summary>
    ''' Get "Complete" ActionItemInstance based on ActionItemID and date, or instance data where already allocated
    ''' to screen.
    ''' </summary>
    ''' <param name="actionItemId"></param>
    ''' <param name="actionItemInstanceId"></param>
    ''' <param name="entityID"></param>
    ''' <param name="dateForInstance"></param>
    ''' <returns>Entire Instance Returned populated</returns>
    ''' <remarks></remarks>
    Public Shared Function GetActionItemInstance(ByVal actionItemId As Integer, ByVal actionItemInstanceId As Integer,
                                                 ByVal entityID As Long, ByVal dateForInstance As Date,
                                                 Optional isDerived As Boolean = False) As ActionItemInstance
        Dim actionItemInstance As ActionItemInstance
        If actionItemInstanceId = 0 Then
            actionItemInstance = CreateInstanceFromItem(actionItemId, entityID, dateForInstance)
            actionItemInstance.IsDerived = isDerived
        Else
            actionItemInstance = GetInstanceById(actionItemInstanceId)
            'Entity here is very important since it controls the ZoneID which is also the deciding factor 
            'for Global vs Zone instance
            actionItemInstance.EntityID = entityID
            If isDerived Then
                ' For a derived request, the stored instance is replaced by its derived copy.
                actionItemInstance = ActionItemFactory.CreateDerivedItemInstance(actionItemInstance, True)
            End If
        End If

        Return actionItemInstance
    End Function

    Public Shared Sub UpdateActionItemSalesOrder(ByVal transactionSalesOrderID As Long, _
                                                 ByVal orderInstance As ActionItemInstance)
        ' The order date defaults to the entity's local current time. When
        ' OrderingTransferToNextDay is on for the entity, the instance's scheduled date is used
        ' instead.
        Dim orderDate As Date = EntityService.GetLocalEntityTime(orderInstance.EntityID)
        If ConfigurationService.GetConfigurationBoolean(ConfigurationEnum.OrderingTransferToNextDay, _
                                                        orderInstance.EntityID) = True Then
            orderDate = orderInstance.ActionItemDate
        End If

        TransactionSalesOrderService.SetSalesOrderDate(transactionSalesOrderID, orderDate)

        ' The sales order date is set before the instance is marked Ordered and saved.
        orderInstance.Status = ActionItemInstance.StatusType.Ordered
        orderInstance.TransactionSalesOrderID = transactionSalesOrderID

        SaveInstance(orderInstance, orderInstance.ActionItemDate)

    End Sub

    Public Shared Sub UpdateActionItemSupplyOrder(ByVal transactionSalesOrderID As Long, _
                                                  ByVal orderInstance As ActionItemInstance)
        Dim tsol As TransactionSupplyOrderList = TransactionSupplyOrderService.ListBySalesOrderID(transactionSalesOrderID, Nothing)

        For Each tso As TransactionSupplyOrder In tsol
            orderInstance.TransactionSupplyOrderID = tso.iTransaction_num
            ' The supply order entry time is the instance date plus the item's OrderCutoffMinutes.
            ' For example, 5 Jan 00:00 plus 600 gives 5 Jan 10:00.
            tso.iEntry_dt = orderInstance.ActionItemDate.AddMinutes(orderInstance.ActionItem.OrderCutoffMinutes)

            MxLogger.LogWarningToTrace("ActionItemInstanceUpdate - Update Transaction Supply Order TransactionSalesOrderId: {0} TransactionSupplyOrderId: {1}", New Object() {transactionSalesOrderID, tso.iTransaction_num})

            TransactionSupplyOrderService.Update(tso, Nothing)

            ' The instance is saved once per supply order, so it ends up linked to the last one in
            ' the list. With no supply orders, the instance is left unchanged.
            orderInstance.Status = ActionItemInstance.StatusType.Complete
            SaveInstance(orderInstance)
        Next
    End Sub

    Public Shared Function GetAllowedActionTypes(actionTypeList As List(Of ActionItem.ActionType)) As List(Of Integer)
        Dim actionTypeAllowedList As List(Of ActionItem.ActionType) = GetAllowableActionTypes()
        Dim typeList As New List(Of Integer)

        ' Keeps the input order and any duplicates, and drops types not allowed by customisation
        ' 177.
        For i As Integer = 0 To actionTypeList.Count - 1
            If actionTypeAllowedList.Contains(actionTypeList(i)) Then
                typeList.Add(CType(actionTypeList(i), Integer))
            End If
        Next
        Return typeList
    End Function

    ''' <summary>
    ''' Set object status to deleted so it no longer returns in queries
    ''' </summary>
    ''' <param name="actionItemId"></param>
    ''' <param name="entityId"></param>
    Public Shared Sub DeleteActionItem(actionItemId As Integer, entityId As Long)
        ' Note: Deleting will expose parent item for same action which may previosuly have kept the item hidden    
        Dim retrievedItem As ActionItem = GetActionItemById(actionItemId)
        ' The caller's entity is set before saving. When the stored series is global,
        ' UpdateActionItem therefore inserts an entity-specific Deleted child, and the global
        ' series stays active for other stores.
        retrievedItem.EntityID = entityId
        ' This is a soft delete: the row is saved with Deleted status, not removed.
        retrievedItem.Status = ActionItem.StatusType.Deleted
        SaveActionItem(retrievedItem)
    End Sub

    ''' <summary>
    ''' See if the entity has any workflow shipping confirmation action item. 
    ''' If it has, check if the workflow action item splittable. 
    ''' If Yes, Mark the action item complete when there is no much entered quantity
    ''' </summary>
    ''' <param name="so"></param>
    ''' <param name="transaction"></param>
    Public Shared Sub CompleteSplitOrderShippingConfirmation(so As TransactionSupplyOrder,
                                                            Optional transaction As SqlClient.SqlTransaction = Nothing)
        ' CInt throws an OverflowException when iTransaction_num is outside the Int32 range.
        Dim aii As ActionItemInstance = GetInstanceByOrderId(CInt(so.iTransaction_num), transaction)
        If (aii Is Nothing) Then
            Return
        End If

        ' The linked instance is marked DerivedComplete, not Complete.
        aii.Status = ActionItemInstance.StatusType.DerivedComplete
        UpdateInstance(aii, transaction)

    End Sub

#End Region

#Region "Private functions"

    Private Shared Function BuildInstanceListDictionary(ByVal startDate As Date, ByVal endDate As Date) _
                                                        As Dictionary(Of Date, ActionItemInstanceList)
        Dim instances As New Dictionary(Of Date, ActionItemInstanceList)

        Dim dayCounter As Date = startDate.Date
        ' The loop runs one day past EndDate's date. With start 1 Jan and end 3 Jan, the keys are
        ' 1, 2, 3 and 4 Jan. A stored row dated outside the keys makes the lookup in the reader
        ' loops throw.
        While dayCounter <= endDate.AddDays(1)
            instances.Add(dayCounter, New ActionItemInstanceList)
            dayCounter = dayCounter.AddDays(1)
        End While

        Return instances

    End Function

    Private Shared Function BuildDerivedInstances(ByVal allInstances As Dictionary(Of Date, ActionItemInstanceList), _
                                                  ByVal startDate As Date, ByVal endDate As Date) _
                                                  As Dictionary(Of Date, ActionItemInstanceList)
        Dim derivedInstances As Dictionary(Of Date, ActionItemInstanceList) = BuildInstanceListDictionary(startDate,
            endDate)

        Dim dayCounter As Date
        dayCounter = startDate.Date
        While dayCounter <= endDate
            For Each item As ActionItemInstance In allInstances(dayCounter)

                Dim derivedItem As ActionItemInstance = ActionItemFactory.CreateDerivedItemInstance(item, True)

                If derivedItem IsNot Nothing Then
                    ' A derived instance is kept only if its date is strictly before endDate and
                    ' its day is a key. Instances derived onto or past the end date are dropped,
                    ' so the Add in GetAllInstances always finds its target day.
                    If derivedItem.ActionItemDate.Date < endDate Then
                        If derivedInstances.ContainsKey(derivedItem.ActionItemDate.Date) = True Then
                            derivedInstances(derivedItem.ActionItemDate.Date).Add(derivedItem)
                        End If
                    End If
                End If
            Next

            dayCounter = dayCounter.AddDays(1)
        End While

        Return derivedInstances

    End Function

    Public Shared Function GetNextInstances(
                                             filterArguments As ActionItemFilterArguments,
                                             itemTypesToGet As List(Of ActionItem.ActionType),
                                             ByVal instancesToGet As Integer,
                                             maxDeliveryDaysPastOrder As Integer) _
                                             As ActionItemInstanceList

        Dim instancesToFilter As New ActionItemInstanceList
        Dim instancesGotten As Integer = 0

        Dim allInstances As Dictionary(Of Date, ActionItemInstanceList) = GetAllInstances(filterArguments)

        ' Keys are added in ascending date order. This walk keeps the first matching instances it
        ' meets, and stops as soon as instancesToGet have been kept.
        For Each dayCounter As Date In allInstances.Keys
            If (dayCounter >= filterArguments.RequireDate) Then
                For Each instance As ActionItemInstance In allInstances(dayCounter)
                    If itemTypesToGet.Contains(instance.ActionItem.ActionTypeID) Then
                        ' Only one instance per date is kept, as decided by
                        ' ContainsInstanceWithSameDate.
                        If Not instancesToFilter.ContainsInstanceWithSameDate(instance) Then
                            instancesToFilter.Add(instance)
                            instancesGotten += 1
                            ' The check runs only after an increment. With instancesToGet of zero
                            ' or less, the count never matches and every matching instance is
                            ' returned.
                            If (instancesGotten = instancesToGet) Then
                                Return instancesToFilter
                            End If
                        End If
                    End If
                Next
            End If
        Next

        Return instancesToFilter

    End Function

    Public Shared Function TryCancelScheduledOrder(transactionSupplyOrderID As Integer, ByVal entityID As Long) As Boolean
        Dim aii As ActionItemInstance =
                Services.ActionItemService.GetInstanceByOrderId(transactionSupplyOrderID)
        ' No linked instance means there is nothing to cancel, so the call reports success.
        If (aii Is Nothing) Then
            Return True
        End If
        Dim maxHoursToCancelOrder As Long = CustomisationService.GetCustomisation(219, 0, Nothing)
        Dim now As Date = EntityService.GetLocalEntityTime(entityID)
        Dim tso As TransactionSupplyOrder =
                TransactionSupplyOrderService.GetSupplyOrder(transactionSupplyOrderID, Nothing)

        ' A cancel is allowed while the hours since the order's entry time are at most
        ' customisation 219. For example, entry at 09:00 and now at 15:00 is 6 hours.
        If ((now - tso.iEntry_dt).TotalHours <= maxHoursToCancelOrder) Then
            aii.Status = ActionItemInstance.StatusType.Scheduled
            ' Int64.MinValue marks the order links as empty, and the instance returns to Scheduled
            ' so it can be ordered again.
            aii.TransactionSupplyOrderID = Int64.MinValue
            aii.TransactionSalesOrderID = Int64.MinValue
            SaveInstance(aii)
            Return True
        End If

        Return False
    End Function

    Public Shared Sub TryCancelScheduledOrderForSalesOrder(transactionSalesOrderID As Long)
        Dim aii As ActionItemInstance = GetInstanceBySalesOrderId(transactionSalesOrderID)
        If (aii Is Nothing) Then
            Return
        End If

        ' Unlike TryCancelScheduledOrder, no time limit applies here.
        aii.Status = ActionItemInstance.StatusType.Scheduled
        aii.TransactionSupplyOrderID = Int64.MinValue
        aii.TransactionSalesOrderID = Int64.MinValue
        SaveInstance(aii)
    End Sub

    Public Shared Function ReplaceTransactionSupplyID(oldTransactionSupplyOrderID As Integer,
                                                      newTransactionSupplyOrderID As Integer,
                                                      Optional transaction As SqlClient.SqlTransaction = Nothing) _
                                                      As Boolean

        Dim aii As ActionItemInstance =
                Services.ActionItemService.GetInstanceByOrderId(oldTransactionSupplyOrderID, transaction)
        If aii Is Nothing Then
            ' A missing instance is treated as success: there is no link to move.
            Return True
        End If

        aii.TransactionSupplyOrderID = newTransactionSupplyOrderID

        SaveInstance(aii, Nothing, transaction)
        Return True

    End Function

    ''' <summary>
    ''' Get Next ActionItemInstance based on the order item - Used for Checklist, Workflow assignment
    ''' </summary>
    ''' <param name="transactionSupplyOrderID"></param>
    ''' <returns>Returns nothing if item not found</returns>
    ''' <remarks>Fully populates item</remarks>
    Public Shared Function GetInstanceForOrder(ByVal transactionSupplyOrderID As Integer,
                                               Optional transaction As SqlClient.SqlTransaction = Nothing) _
                                               As ActionItemInstance
        Dim actionItemInstance As ActionItemInstance = Nothing
        Try
            Using reader As IDataReader =
                      qryMMSActionItemInstance_GetByOrderId_Reader(transactionSupplyOrderID, transaction)
                If reader.Read() Then
                    actionItemInstance = New ActionItemInstance(reader, False)
                    actionItemInstance.ActionItem = ActionItemFactory.Create(reader)
                    ' Unlike GetInstanceByOrderId, this also builds the derived instance.
                    actionItemInstance.DerivedInstance =
                        ActionItemFactory.CreateDerivedItemInstance(actionItemInstance, True)
                End If
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return actionItemInstance
    End Function

#End Region

End Class
