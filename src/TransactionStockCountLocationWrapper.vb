Imports Brinofen.BusinessObjects
Imports Brinofen.Services.Interfaces
Imports StructureMap
Imports Brinofen.Inventory.BusinessObjects
Imports System.Data.SqlClient
''' <summary>
''' StructureMap registers this class as the plug-in named
''' "ITransactionStockCountLocationService"; changing the string changes the name it resolves
''' under. Every member hands straight to the shared TransactionStockCountLocationService with
''' arguments unchanged. There is no caching, validation or exception handling here, so all
''' results and exceptions come from that service.
''' </summary>
<Pluggable("ITransactionStockCountLocationService")> _
Public Class TransactionStockCountLocationWrapper
    Implements ITransactionStockCountLocationService

    ''' <summary>
    ''' VB compiles optional default values into the call site from the declared signature.
    ''' Callers through ITransactionStockCountLocationService therefore get the interface's
    ''' defaults, not these. Keep both sets equal so calls through either type behave alike.
    ''' </summary>
    Public Function InsertStockCount(location As BusinessObjects.TransactionStockCountLocation, detailList As BusinessObjects.TransactionStockCountLocationDetailList, Optional calculateStockOnHand As Boolean = True, Optional appendToExistingCount As Boolean = False, Optional checkItemExists As Boolean = False, Optional useBatch As Boolean = False) As BusinessObjects.TransactionStockCountLocation Implements Interfaces.ITransactionStockCountLocationService.InsertStockCount
        ' Arguments go across by position, and four of them are Booleans. Swapping two of them
        ' here, say appendToExistingCount and checkItemExists, still compiles but changes what the
        ' service is asked to do. Keep this order matched to the service's signature.
        Return TransactionStockCountLocationService.InsertStockCount(location, detailList, calculateStockOnHand, _
        appendToExistingCount, checkItemExists, useBatch)
    End Function

    ''' <summary>
    ''' Same as the overload above plus errorList. The caller's list object is passed on as is,
    ''' so anything the service adds to it is visible to the caller after the call.
    ''' </summary>
    Public Function InsertStockCount(location As BusinessObjects.TransactionStockCountLocation, detailList As BusinessObjects.TransactionStockCountLocationDetailList, errorList As System.Collections.Generic.List(Of String), Optional calculateStockOnHand As Boolean = True, Optional appendToExistingCount As Boolean = False, Optional checkItemExists As Boolean = False, Optional useBatch As Boolean = False) As BusinessObjects.TransactionStockCountLocation Implements Interfaces.ITransactionStockCountLocationService.InsertStockCount
        ' The overload is chosen by the third argument's type. InsertStockCount(loc, details,
        ' True) binds to the overload above with calculateStockOnHand = True, while
        ' InsertStockCount(loc, details, errs) with a List(Of String) binds here. The four
        ' Booleans keep the same order as above.
        Return TransactionStockCountLocationService.InsertStockCount(location, detailList, errorList, calculateStockOnHand, _
         appendToExistingCount, checkItemExists, useBatch)
    End Function

    ''' <summary>
    ''' The optional transaction is passed through as given. This wrapper never commits, rolls
    ''' back or disposes it, so the caller keeps that responsibility.
    ''' </summary>
    Public Function CheckCountItemExists(transactionStockCountLocationID As Long, locationID As Long, itemID As Long, Optional transaction As SqlClient.SqlTransaction = Nothing) As BusinessObjects.TransactionStockCountLocation Implements Interfaces.ITransactionStockCountLocationService.CheckCountItemExists
        ' transactionStockCountLocationID, locationID and itemID are all Long, so the compiler
        ' cannot catch them passed in the wrong order. When the caller omits transaction, the
        ' service receives Nothing.
        Return TransactionStockCountLocationService.CheckCountItemExists(transactionStockCountLocationID, locationID, itemID, transaction)
    End Function

    ''' <summary>
    ''' clerkName travels alongside clerkID, and nothing here checks one against the other.
    ''' createDate and applyDate are both Date, so keep their positions fixed.
    ''' </summary>
    Public Function CheckCountExists(entityID As Long, clerkID As Long, clerkName As String, createDate As Date, stockCountTypeID As Integer, applyDate As Date, Optional transaction As SqlClient.SqlTransaction = Nothing) As BusinessObjects.TransactionStockCountLocation Implements Interfaces.ITransactionStockCountLocationService.CheckCountExists
        ' stockCountTypeID is an Integer, unlike the Long entity and clerk IDs beside it, and goes
        ' to the service without any conversion here.
        Return TransactionStockCountLocationService.CheckCountExists(entityID, clerkID, clerkName, createDate, stockCountTypeID, applyDate, transaction)
    End Function

    ''' <summary>
    ''' batchID is a plain Integer here, whereas the flat InsertRecord overload takes Integer?. A
    ''' caller holding a Nothing batch ID cannot pass it straight through to this method.
    ''' </summary>
    Public Function CheckBatchCountExists(entityID As Long, startTime As Date, batchID As Integer, Optional transaction As SqlClient.SqlTransaction = Nothing) As BusinessObjects.TransactionStockCountLocation Implements Interfaces.ITransactionStockCountLocationService.CheckBatchCountExists
        ' entityID, startTime and batchID reach the service in this order, together with the
        ' caller's transaction or Nothing.
        Return TransactionStockCountLocationService.CheckBatchCountExists(entityID, startTime, batchID, transaction)
    End Function

    ''' <summary>
    ''' This is the object overload. The overload below takes the same kind of data as separate
    ''' values.
    ''' </summary>
    Public Function InsertRecord(location As BusinessObjects.TransactionStockCountLocation, Optional transaction As SqlClient.SqlTransaction = Nothing) As BusinessObjects.TransactionStockCountLocation Implements Interfaces.ITransactionStockCountLocationService.InsertRecord
        ' The returned object comes from the service; this wrapper neither builds nor alters it.
        Return TransactionStockCountLocationService.InsertRecord(location, transaction)
    End Function

    ''' <summary>
    ''' stockCountType and stockCountTypeID are passed side by side, and nothing here checks that
    ''' they agree.
    ''' </summary>
    Public Function InsertRecord(entityID As Long, clerkID As Long, clerkName As String, createDate As Date, stockCountType As String, stockCountTypeID As Integer, stockCountName As String, status As String, applyDate As Date, batchID As Integer?, startTime As Date?, endTime As Date?, Optional transaction As SqlClient.SqlTransaction = Nothing) As BusinessObjects.TransactionStockCountLocation Implements Interfaces.ITransactionStockCountLocationService.InsertRecord
        ' batchID, startTime and endTime are nullable, so a Nothing from the caller reaches the
        ' service as a null value rather than a default. startTime and endTime share the type
        ' Date?, so swapping them would still compile.
        Return TransactionStockCountLocationService.InsertRecord(entityID, clerkID, clerkName, createDate, stockCountType, _
         stockCountTypeID, stockCountName, status, applyDate, batchID, startTime, endTime, transaction)
    End Function

    ''' <summary>
    ''' The ID reaches the caller only if the service's own parameter is ByRef too. The Integer
    ''' result and the ID are separate outputs.
    ''' </summary>
    Public Function CheckExistsByDate(entityID As Long, applyDate As Date, ByRef transactionStockCountLocationID As Long, Optional transaction As SqlClient.SqlTransaction = Nothing) As Integer Implements Interfaces.ITransactionStockCountLocationService.CheckExistsByDate
        ' Because the ID is ByRef, the caller's current value also goes in. The service sees
        ' whatever the variable held beforehand, for example 0 if it was only just declared.
        Return TransactionStockCountLocationService.CheckExistsByDate(entityID, applyDate, transactionStockCountLocationID, _
        transaction)
    End Function

    ''' <summary>
    ''' ListAll takes the same arguments but returns a typed list instead of a DataSet.
    ''' </summary>
    Public Function TransactionStockCountLocation_ListBatch(entityID As Long, status As String, countTypeID As Long, startDate As Date, endDate As Date, includeOpenMonthlyCount As Boolean, includeAutoGeneratedCounts As Boolean) As DataSet Implements Interfaces.ITransactionStockCountLocationService.TransactionStockCountLocation_ListBatch
        ' The DataSet comes straight from the service; its tables and columns are whatever the
        ' service fills in.
        Return TransactionStockCountLocationService.TransactionStockCountLocation_ListBatch(entityID, status, countTypeID, startDate, endDate, includeOpenMonthlyCount, includeAutoGeneratedCounts)
    End Function

    ''' <summary>
    ''' This member takes no SqlTransaction, so it cannot hand one to the service.
    ''' </summary>
    Public Function TransactionStockCountLocation_ListVariance(lID As Long) As BusinessObjects.Inventory.StockCount.StockCountLocationItemList Implements Interfaces.ITransactionStockCountLocationService.TransactionStockCountLocation_ListVariance
        Return TransactionStockCountLocationService.TransactionStockCountLocation_ListVariance(lID)
    End Function

    ''' <summary>
    ''' The ApplyDateHolder is passed on as given, and the Integer result is the service's own.
    ''' </summary>
    Public Function TransactionStockCountLocation_Update(lID As Long, applyDateTime As Brinofen.Inventory.BusinessObjects.ApplyDateHolder, sStockCountName As String) As Integer Implements Interfaces.ITransactionStockCountLocationService.TransactionStockCountLocation_Update
        Return TransactionStockCountLocationService.TransactionStockCountLocation_Update(lID, applyDateTime, sStockCountName)
    End Function

    ''' <summary>
    ''' lID and sExistingCountType are filled only through the service's ByRef parameters. The
    ''' Boolean result alone does not carry them.
    ''' </summary>
    Public Function TransactionStockCountLocation_CheckExists(lEntityID As Long, applyDate As Date, ByRef lID As Long, ByRef sExistingCountType As String, Optional transaction As SqlClient.SqlTransaction = Nothing) As Boolean Implements Interfaces.ITransactionStockCountLocationService.TransactionStockCountLocation_CheckExists
        ' Both ByRef arguments also carry their incoming values to the service. A caller reusing
        ' lID or sExistingCountType from an earlier call therefore sends those old values in.
        Return TransactionStockCountLocationService.TransactionStockCountLocation_CheckExists(lEntityID, applyDate, lID, sExistingCountType, transaction)
    End Function

    ''' <summary>
    ''' lEntityID and lExistingID are both Long, so swapping them compiles. Keep this order matched
    ''' to the service's parameters.
    ''' </summary>
    Public Function TransactionStockCountLocation_Merge(lEntityID As Long, iCountType As Integer, applyDate As Date, lExistingID As Long) As Integer Implements Interfaces.ITransactionStockCountLocationService.TransactionStockCountLocation_Merge
        ' There is no transaction parameter here, so the merge cannot join a caller's
        ' SqlTransaction through this wrapper.
        Return TransactionStockCountLocationService.TransactionStockCountLocation_Merge(lEntityID, iCountType, applyDate, lExistingID)
    End Function

    ''' <summary>
    ''' The Boolean result comes straight from the service for the given lID.
    ''' </summary>
    Public Function TransactionStockCountLocation_CheckReadyToApply(lID As Long) As Boolean Implements Interfaces.ITransactionStockCountLocationService.TransactionStockCountLocation_CheckReadyToApply
        Return TransactionStockCountLocationService.TransactionStockCountLocation_CheckReadyToApply(lID)
    End Function

    ''' <summary>
    ''' The Integer result is passed back unchanged, along with the caller's transaction or Nothing.
    ''' </summary>
    Public Function UpdateApplyDate(id As Long, applyDate As Date, Optional transaction As SqlClient.SqlTransaction = Nothing) As Integer Implements Interfaces.ITransactionStockCountLocationService.UpdateApplyDate
        Return TransactionStockCountLocationService.UpdateApplyDate(id, applyDate, transaction)
    End Function

    ''' <summary>
    ''' endTime is Date?, so passing Nothing forwards a null end time instead of the default Date
    ''' value of 1/1/0001.
    ''' </summary>
    Public Function UpdateEndTime(id As Long, endTime As Date?, Optional transaction As SqlClient.SqlTransaction = Nothing) As Integer Implements Interfaces.ITransactionStockCountLocationService.UpdateEndTime
        Return TransactionStockCountLocationService.UpdateEndTime(id, endTime, transaction)
    End Function

    ''' <summary>
    ''' The Select_ variants differ only in name and in which of groupID and subGroupID they
    ''' take. stillToAppliedOnly and changeMode always pass through unchanged.
    ''' </summary>
    Public Function Select_AllGroups_AllSubGroups_OrderBySubGroup(id As Long, locationID As Long, stillToAppliedOnly As Boolean, changeMode As Boolean) As DataSet Implements Interfaces.ITransactionStockCountLocationService.Select_AllGroups_AllSubGroups_OrderBySubGroup
        ' This variant takes neither groupID nor subGroupID. The two AllSubGroups variants differ
        ' only in the OrderBy part of the name, so each must call its own service member.
        Return TransactionStockCountLocationService.Select_AllGroups_AllSubGroups_OrderBySubGroup(id, locationID, stillToAppliedOnly, changeMode)
    End Function

    ''' <summary>
    ''' The travel-path twin of the method above, with identical arguments.
    ''' </summary>
    Public Function Select_AllGroups_AllSubGroups_OrderByTravelPath(id As Long, locationID As Long, stillToAppliedOnly As Boolean, changeMode As Boolean) As DataSet Implements Interfaces.ITransactionStockCountLocationService.Select_AllGroups_AllSubGroups_OrderByTravelPath
        Return TransactionStockCountLocationService.Select_AllGroups_AllSubGroups_OrderByTravelPath(id, locationID, stillToAppliedOnly, changeMode)
    End Function

    ''' <summary>
    ''' subGroupID comes last, after changeMode, in every Select_ variant that takes it without
    ''' groupID.
    ''' </summary>
    Public Function Select_AllGroups_BySubGroup_OrderBySubGroup(id As Long, locationID As Long, stillToAppliedOnly As Boolean, changeMode As Boolean, subGroupID As Long) As DataSet Implements Interfaces.ITransactionStockCountLocationService.Select_AllGroups_BySubGroup_OrderBySubGroup
        Return TransactionStockCountLocationService.Select_AllGroups_BySubGroup_OrderBySubGroup(id, locationID, stillToAppliedOnly, changeMode, subGroupID)
    End Function

    Public Function Select_AllGroups_BySubGroup_OrderByTravelPath(id As Long, locationID As Long, stillToAppliedOnly As Boolean, changeMode As Boolean, subGroupID As Long) As DataSet Implements Interfaces.ITransactionStockCountLocationService.Select_AllGroups_BySubGroup_OrderByTravelPath
        Return TransactionStockCountLocationService.Select_AllGroups_BySubGroup_OrderByTravelPath(id, locationID, stillToAppliedOnly, changeMode, subGroupID)
    End Function

    ''' <summary>
    ''' groupID takes the fifth position that subGroupID takes in the BySubGroup variants. Both are
    ''' Long, so calling the wrong variant compiles and filters on the wrong ID.
    ''' </summary>
    Public Function Select_ByGroup_AllSubGroups_OrderBySubGroup(id As Long, locationID As Long, stillToAppliedOnly As Boolean, changeMode As Boolean, groupID As Long) As DataSet Implements Interfaces.ITransactionStockCountLocationService.Select_ByGroup_AllSubGroups_OrderBySubGroup
        Return TransactionStockCountLocationService.Select_ByGroup_AllSubGroups_OrderBySubGroup(id, locationID, stillToAppliedOnly, changeMode, groupID)
    End Function

    Public Function Select_ByGroup_AllSubGroups_OrderByTravelPath(id As Long, locationID As Long, stillToAppliedOnly As Boolean, changeMode As Boolean, groupID As Long) As DataSet Implements Interfaces.ITransactionStockCountLocationService.Select_ByGroup_AllSubGroups_OrderByTravelPath
        Return TransactionStockCountLocationService.Select_ByGroup_AllSubGroups_OrderByTravelPath(id, locationID, stillToAppliedOnly, changeMode, groupID)
    End Function

    ''' <summary>
    ''' Unlike its Select_ siblings, this returns a StockCountLocationItemList rather than a
    ''' DataSet.
    ''' </summary>
    Public Function SelectByGroupBySubGroup(id As Long, locationID As Long, stillToAppliedOnly As Boolean, changeMode As Boolean, groupID As Long, subGroupID As Long) As BusinessObjects.Inventory.StockCount.StockCountLocationItemList Implements Interfaces.ITransactionStockCountLocationService.SelectByGroupBySubGroup
        ' groupID comes before subGroupID. SelectByGroupBySubGroup(1, 2, False, True, 10, 20)
        ' passes groupID 10 and subGroupID 20.
        Return TransactionStockCountLocationService.SelectByGroupBySubGroup(id, locationID, stillToAppliedOnly, changeMode, groupID, subGroupID)
    End Function

    ''' <summary>
    ''' This takes the same six arguments in the same order as SelectByGroupBySubGroup, but the
    ''' result is a DataSet.
    ''' </summary>
    Public Function Select_ByGroup_BySubGroup_OrderBySubGroup(id As Long, locationID As Long, stillToAppliedOnly As Boolean, changeMode As Boolean, groupID As Long, subGroupID As Long) As DataSet Implements Interfaces.ITransactionStockCountLocationService.Select_ByGroup_BySubGroup_OrderBySubGroup
        Return TransactionStockCountLocationService.Select_ByGroup_BySubGroup_OrderBySubGroup(id, locationID, stillToAppliedOnly, changeMode, groupID, subGroupID)
    End Function

    ''' <summary>
    ''' The travel-path twin of the method above; the groupID and subGroupID order is the same.
    ''' </summary>
    Public Function Select_ByGroup_BySubGroup_OrderByTravelPath(id As Long, locationID As Long, stillToAppliedOnly As Boolean, changeMode As Boolean, groupID As Long, subGroupID As Long) As DataSet Implements Interfaces.ITransactionStockCountLocationService.Select_ByGroup_BySubGroup_OrderByTravelPath
        Return TransactionStockCountLocationService.Select_ByGroup_BySubGroup_OrderByTravelPath(id, locationID, stillToAppliedOnly, changeMode, groupID, subGroupID)
    End Function

    ''' <summary>
    ''' The transaction is optional; omitting it sends Nothing to the service.
    ''' </summary>
    Public Function GetByTransactionStockCountLocationID(id As Long, Optional transaction As SqlClient.SqlTransaction = Nothing) As BusinessObjects.TransactionStockCountLocation Implements Interfaces.ITransactionStockCountLocationService.GetByTransactionStockCountLocationID
        Return TransactionStockCountLocationService.GetByTransactionStockCountLocationID(id, transaction)
    End Function

    ''' <summary>
    ''' This Sub has no return value. The dates come back only through the ByRef parameters, so
    ''' the service's parameters must be ByRef as well.
    ''' </summary>
    Public Sub GetCountStartEndApplyDateById(startId As Long, endId As Long, ByRef startApplyDate As Date, ByRef endApplyDate As Date) Implements Interfaces.ITransactionStockCountLocationService.GetCountStartEndApplyDateById
        ' Being a Sub, this is a plain call statement with nothing to return.
        TransactionStockCountLocationService.GetCountStartEndApplyDateById(startId, endId, startApplyDate, endApplyDate)
    End Sub

    ''' <summary>
    ''' startId and endId are both Long. Their order must match the service's, as in
    ''' GetCountStartEndApplyDateById.
    ''' </summary>
    Public Function GetStockCountStartEndById(startId As Long, endId As Long) As TransactionStockCountLocationList Implements Interfaces.ITransactionStockCountLocationService.GetStockCountStartEndById
        Return TransactionStockCountLocationService.GetStockCountStartEndById(startId, endId)
    End Function

    ''' <summary>
    ''' businessDate is passed on unchanged, and the returned object is whatever the service finds
    ''' for it.
    ''' </summary>
    Public Function GetMonthlyStockCount(entityID As Long, businessDate As Date) As BusinessObjects.TransactionStockCountLocation Implements Interfaces.ITransactionStockCountLocationService.GetMonthlyStockCount
        Return TransactionStockCountLocationService.GetMonthlyStockCount(entityID, businessDate)
    End Function

    ''' <summary>
    ''' This method and MonthlyStockCountExistsForPeriod share the signature (Long, Date) As
    ''' Boolean. Each calls the service member of the same name, so crossing them would compile and
    ''' go unnoticed.
    ''' </summary>
    Public Function MonthlyStockCountExistsForApplicablePeriod(entityID As Long, applicablePeriod As Date) As Boolean Implements Interfaces.ITransactionStockCountLocationService.MonthlyStockCountExistsForApplicablePeriod
        Return TransactionStockCountLocationService.MonthlyStockCountExistsForApplicablePeriod(entityID, applicablePeriod)
    End Function

    ''' <summary>
    ''' Only the parameter name applyDate tells this apart from the method above.
    ''' </summary>
    Public Function MonthlyStockCountExistsForPeriod(entityID As Long, applyDate As Date) As Boolean Implements Interfaces.ITransactionStockCountLocationService.MonthlyStockCountExistsForPeriod
        Return TransactionStockCountLocationService.MonthlyStockCountExistsForPeriod(entityID, applyDate)
    End Function

    ''' <summary>
    ''' The result is a Date?; callers must check HasValue before using it.
    ''' </summary>
    Public Function GetPreviousAppliedMonthlyDate(entityID As Long) As Date? Implements Interfaces.ITransactionStockCountLocationService.GetPreviousAppliedMonthlyDate
        ' A Nothing from the service reaches the caller as Nothing.
        Return TransactionStockCountLocationService.GetPreviousAppliedMonthlyDate(entityID)
    End Function

    ''' <summary>
    ''' countTypeID is an Integer here but a Long in ListAll and
    ''' TransactionStockCountLocation_ListBatch. A Long above Integer.MaxValue, such as 3000000000,
    ''' throws OverflowException when narrowed with CInt.
    ''' </summary>
    Public Function SelectAutoCount(entityID As Long, countTypeID As Integer) As BusinessObjects.TransactionStockCountLocationDetailList Implements Interfaces.ITransactionStockCountLocationService.SelectAutoCount
        Return TransactionStockCountLocationService.SelectAutoCount(entityID, countTypeID)
    End Function

    ''' <summary>
    ''' status is a String and goes through untouched, including Nothing. The two Include flags keep
    ''' the same order as in TransactionStockCountLocation_ListBatch.
    ''' </summary>
    Public Function ListAll(entityID As Long, status As String, countTypeID As Long, startDate As Date, endDate As Date, includeOpenMonthlyCount As Boolean, includeAutoGeneratedCounts As Boolean) As BusinessObjects.TransactionStockCountLocationList Implements Interfaces.ITransactionStockCountLocationService.ListAll
        Return TransactionStockCountLocationService.ListAll(entityID, status, countTypeID, startDate, endDate, includeOpenMonthlyCount, includeAutoGeneratedCounts)
    End Function

    ''' <summary>
    ''' The result may be Nothing, as with GetPreviousAppliedMonthlyDate.
    ''' </summary>
    Public Function GetPreviousAutoGeneratedCountApplyDate(entityId As Long) As Date? Implements Interfaces.ITransactionStockCountLocationService.GetPreviousAutoGeneratedCountApplyDate
        ' entityId differs from entityID elsewhere only in case, which VB ignores.
        Return TransactionStockCountLocationService.GetPreviousAutoGeneratedCountApplyDate(entityId)
    End Function
End Class
