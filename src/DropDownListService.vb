' Looks up, caches and adds entries to lists of drop-down items held in the database, each list
' chosen by a numeric list id. ListByListID keeps one shared dictionary of list datasets in the
' service cache, rebuilt after an hour. LocalisedListByListId reads through that cache, and the
' find, insert and scalar methods go straight to DropDownListData. Every data call goes through
' the "Service Policy" exception policy, which rethrows only when the policy asks for it.
' Otherwise the method falls back to Nothing, -1 or False. DropDownListServiceWrapper exposes the
' two list readers through IDropDownListService.
Imports System.Data.SqlClient
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling
Imports Brinofen.Data
Imports Brinofen.Common
Imports System.Web.Caching
Imports Brinofen.Services.Interfaces

Public Class DropDownListService

    ''' <summary>
    ''' Each value is the list id sent to the data layer and is also the key in the list cache, so
    ''' changing a number points callers at a different list.
    ''' </summary>
    Enum ListType As Long
        SpecialEvents = 1
        Title = 2
        Weather = 4
        Unit = 16
        EntityStatus = 17
        Country = 18
        Style = 19
        [Class] = 20
        Territory = 21
        AreaManager = 23
        ForecastStatus = 24
        ForecastNewStoreEstimateType = 25
        ForecastType = 26
        ForecastPriority = 27
        Site = 28
        VendorServicesMain = 29
        VendorServicesOther = 30
        State = 31
        LeaseGroup = 32
        ContractGroup = 33
        ContractType = 34
        GPFactor = 35
        Language = 36
        DocumentFormat = 37
        DistributionListGroup = 38
        RewardsType = 39
        Gender = 40
        Customer_Status = 41
        Customer_MaritalStatus = 42
        Customer_Dietary = 43
        Customer_Allergies = 44
        Division = 45
        Department = 46
        Job_Title = 47
        Team = 48
        Reason_Waste = 49
        Reason_InternalUse = 50
        Reason_Purchase = 51
        Reason_PurchaseReturn = 52
        Labour_LabourType = 53
        Cash_CountReason = 54
        Promotions_Manager = 55
        Promotions_Type = 56
        Promotions_ForUseBy = 57
        Promotions_CostCenterCode = 58
        PollingSetup_RegisterPosition = 59
        Cooker = 60
        CountryCode = 65
        ForcastingFlag = 66
        HSCode = 67
        ShelfLife = 68
        DeliveryMethod = 69
        VendorItemStatus = 70
        ImportDuty = 71
        CopyMethod = 72
        labellingFee = 73
        SupplierCode = 74
        PlannerCode = 75
        CommodityCode = 76
        SubCategoryCode = 77
        Vat = 78
        FICECategory = 79
        WholeUnits = 80
        BaseUnit = 81
        ABCCode = 81
        ItemType = 82
        RetailItemStatus = 83
        OrderCategory = 84
        RetailInventoryGroup = 85
        RetailAccountClass=86
        Reason_Sampling = 87
        StateAllowances = 88
        FederalAllowances=89
        BenchmarkLevels = 90
        EquipmentTypes = 91
    End Enum

    ''' <summary>
    ''' Checks the dropdownlist for listItem if not found inserts.
    ''' </summary>
    Public Overloads Shared Sub CheckAdjustmentReasonExists(ByVal listID As Long, ByVal reason As String)
        ' An insert happens only when the lookup comes back with zero rows, so calling this twice
        ' with the same reason adds it once.
        If FindItemAny(listID, reason).Tables(0).Rows.Count = 0 Then
            Insert(listID, reason)
        End If
    End Sub
    ''' <summary>
    ''' Gets A List From DropDownList given list id
    ''' </summary>
    ''' <remarks></remarks>
    Public Overloads Shared Function LocalisedListByListId(ByVal listID As ListType) As DataSet
        ' Reads through the cache, so the translation step works on whatever dataset the cache
        ' holds for this list.
        Dim result As DataSet = ListByListID(listID)
        ' Adds a LocalisedListItem column filled from drop-down translations. Rows are matched by
        ' DropDownListID, and the current thread's UI culture name picks the language.
        LocalisationService.AddTranslationToTable(result, "ListItem", LocalisationService.LocalisationType.DropDownListTranslation, "ListID", Nothing, "DropDownListID", "LocalisedListItem", System.Threading.Thread.CurrentThread.CurrentUICulture.Name, False)
        Return result
    End Function
    Public Overloads Shared Function ListByListID(ByVal listID As ListType) As DataSet
        ' The whole dictionary is one cache entry, shared by every caller and every list id.
        Dim listCache As ThreadSafeDictionary(Of ListType, DataSet) = ServiceCache.GetListData

        If listCache Is Nothing Then
            listCache = New ThreadSafeDictionary(Of ListType, DataSet)()
            ' The expiry is absolute at one hour with no sliding, so the entry is dropped an hour
            ' after creation however often it is read. The next call then starts an empty
            ' dictionary.
            ServiceCache.InsertListData(listCache, Nothing, DateTime.Now.AddHours(1), Cache.NoSlidingExpiration)
        End If


        If listCache.ContainsKey(listID) Then
            ' A cache hit is returned without the validity check applied on a miss.
            Return listCache.Item(listID)
        Else
            Dim ds As DataSet = Nothing
            Try
                ds = DropDownListData.qryMMSDropDownList_ListByListID(listID)
                ' Runs only when the query did not throw, so an exception the policy swallows
                ' leaves nothing cached and the next call retries. For example, a first call for
                ' Weather (4) queries and stores the result, and later calls within the hour get
                ' the stored set.
                listCache.MergeSafe(listID, ds)
            Catch ex As Exception
                If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                    Throw
                End If
            End Try
            ' A freshly loaded set is returned only if DataSetValid accepts it; otherwise the
            ' caller gets Nothing even though the set was already merged into the cache.
            If ServicesUtility.DataSetValid(ds) Then
                Return ds
            End If

        End If
        Return Nothing
    End Function

    Public Overloads Shared Function FindItemAny(ByVal listID As Long, ByVal listItem As String) As DataSet
        Dim ds As DataSet = Nothing

        Try
            ' Returns Nothing both when the query yields an invalid set and when the policy
            ' swallows an exception.
            ds = DropDownListData.qryMMSDropDownList_FindItemAny(listID, listItem)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        If ServicesUtility.DataSetValid(ds) Then
            Return ds
        End If
        Return Nothing
    End Function

    Public Shared Function ListAllItemsByListId(ByVal listID As Long, Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
        Dim ds As DataSet = Nothing

        Try
            ' Skips the cache so the read can join the caller's transaction when one is given.
            ds = DropDownListData.qryMMSDropDownList_ListByListID(listID, "table0", Nothing, transaction, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        If ServicesUtility.DataSetValid(ds) Then
            Return ds
        End If
        Return Nothing
    End Function


   
    Public Overloads Shared Function CheckValueExists(ByVal listID As Long, ByVal listItem As String) As Boolean
        Dim newExists As Long = -1
        Try
            ' The default of -1 is kept if the policy swallows an exception, which makes the
            ' method return False.
            newExists = DropDownListData.qryMMSDropDownList_FindItemAny_Scalar(listID, listItem,Nothing)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return (newExists > 0)
    End Function

    Public Overloads Shared Function Insert(ByVal listID As Long, ByVal listItem As String, Optional ByVal transaction As SqlTransaction = Nothing) As Integer
        Dim result As Integer = -1
        Try
            ' Passes the optional transaction through so the insert can be committed or rolled
            ' back with the caller's other work; the result stays -1 if an error is swallowed.
            result = DropDownListData.qryMMSDropDownList_Insert(listID, listItem, transaction)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return result
    End Function
End Class

''' <summary>
''' Lets callers reach the shared service through IDropDownListService, for example where the
''' interface is injected.
''' </summary>
Public Class DropDownListServiceWrapper
    Implements IDropDownListService

    Public Function LocalisedListByListId(listID As Long) As DataSet Implements IDropDownListService.LocalisedListByListId
        ' The interface's Long id is passed straight through as a ListType, so any number works
        ' even if no enum member names it.
        Return DropDownListService.LocalisedListByListId(listID)
    End Function

    Public Function ListByListID(listID As Long) As DataSet Implements IDropDownListService.ListByListID
        Return DropDownListService.ListByListID(listID)
    End Function

End Class
