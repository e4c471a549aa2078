' Records stock counts and serves reads and updates for them. A count is one header record plus
' one detail row per counted item. InsertStockCount drives the write path inside a single
' ReadCommitted SQL transaction. It trims sub-second parts from the dates, then finds the header
' through CheckCountExists or CheckBatchCountExists, or creates it through InsertRecord. It then
' normalises each detail's units, inserts the details, and commits or rolls back in its Finally
' block. Most other methods make one data call and hand any exception to the "Service Policy"
' handler; when the policy does not rethrow, they return their default (Nothing, 0, -1, False or a
' null date).
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling
Imports MMS.Utilities
Imports Brinofen.Configuration.MmsConfiguration
Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.Inventory.StockCount
Imports Brinofen.Data
Imports Brinofen.Data.TransactionStockCountData
Imports Brinofen.Exports.Interfaces
Imports Brinofen.MessageQueuing
Imports Brinofen.Shared.Contracts
Imports Brinofen.Services.Facility.IntegratedPOS.Interfaces
Imports Brinofen.Services.Interfaces
Imports Brinofen.Services.Labour.Interfaces
Imports Brinofen.Services.Loyalty.Interfaces
Imports Brinofen.Inventory.Services.Interfaces
Imports Brinofen.Ordering.Services.Interfaces
Imports Brinofen.Reporting.Data.Interfaces
Imports Brinofen.Inventory.BusinessObjects
Imports Brinofen.Inventory.Data.Interfaces
Imports Brinofen.Accounts.BusinessObjects
Imports Brinofen.Accounts.Services.Interfaces
Imports Brinofen.Accounts.Data.Interfaces
Imports Brinofen.Core.Services.Interfaces
Imports Brinofen.Services.Interfaces.ConfirmationActions
Imports Brinofen.BusinessObjects.WorkTime
Imports Brinofen.Common.Interfaces
Imports Brinofen.Data.Cash.Interfaces
Imports Brinofen.Ordering.BusinessObjects
Imports Brinofen.Ordering.Data
Imports Brinofen.Ordering.Data.Interfaces
Imports Brinofen.Reporting.BusinessObjects
Imports Brinofen.Reporting.Data
Imports Brinofen.Reporting.Services.Contracts
Imports Brinofen.Reporting.Services.Data
Imports Brinofen.Reporting.Services.Interfaces
Imports Brinofen.Services.Cash.Interfaces

''' <summary>
''' All members are Shared and the class keeps no fields, so no instance is needed. The only thing
''' that links calls is the SqlTransaction a caller passes along, which lets several of these
''' methods read and write within one open transaction.
''' </summary>
Public Class TransactionStockCountLocationService

#Region "const"
    ''' <summary>
    ''' Sort choices for stock count listings, with the label taken from each EnumDescription. Where
    ''' a label holds "|", it names a first and a second key. The two variance entries are labelled
    ''' as descending. The integer values are fixed explicitly, so reordering the members does not
    ''' change their numbers.
    ''' </summary>
    Enum StockCountSortField
        <EnumDescription("Group | Travel Path")>
        GroupTravelPath = 0
        <EnumDescription("Sub Group")>
        SubGroup = 1
        <EnumDescription("Travel Path")>
        TravelPath = 2
        <EnumDescription("Group | Item Code")>
        GroupItemCode = 3
        <EnumDescription("Group | Description")>
        GroupDescription = 4
        <EnumDescription("Item Code")>
        ItemCode = 5
        <EnumDescription("Description")>
        Description = 6
        <EnumDescription("Variance Qty (High to Low)")>
        VarianceQty = 7
        <EnumDescription("Variance Value (High to Low)")>
        VarianceValue = 8
    End Enum
#End Region


#Region "Insert"

    ''' <summary>
    ''' Convenience overload that passes Nothing for the error list. Every errorList?.Add in the
    ''' main overload is then skipped, so the caller learns of failure only through a Nothing
    ''' return.
    ''' </summary>
    Public Shared Function InsertStockCount(ByVal location As Brinofen.BusinessObjects.TransactionStockCountLocation,
        ByVal detailList As Brinofen.BusinessObjects.TransactionStockCountLocationDetailList, Optional ByVal calculateStockOnHand As Boolean = True,
        Optional ByVal appendToExistingCount As Boolean = False, Optional ByVal checkItemExists As Boolean = False,
        Optional ByVal useBatch As Boolean = False) As Brinofen.BusinessObjects.TransactionStockCountLocation

        Return InsertStockCount(location, detailList, Nothing, calculateStockOnHand, appendToExistingCount, checkItemExists, useBatch)

    End Function

    ''' <summary>
    ''' Returns the header record that the details were written under, which is either an existing
    ''' header or a newly inserted one. It returns Nothing when the count already exists and
    ''' appending is not allowed, when a detail insert reports no rows, or when an exception is
    ''' swallowed by the policy. Human-readable reasons are added to errorList when one is supplied.
    ''' </summary>
    Public Shared Function InsertStockCount(ByVal location As Brinofen.BusinessObjects.TransactionStockCountLocation, ByVal detailList As Brinofen.BusinessObjects.TransactionStockCountLocationDetailList, ByVal errorList As List(Of String), _
        Optional ByVal calculateStockOnHand As Boolean = True, Optional ByVal appendToExistingCount As Boolean = False, Optional ByVal checkItemExists As Boolean = False, Optional ByVal useBatch As Boolean = False) As Brinofen.BusinessObjects.TransactionStockCountLocation

        Dim stockLocation As Brinofen.BusinessObjects.TransactionStockCountLocation = Nothing
        Dim transaction As System.Data.SqlClient.SqlTransaction = Nothing
        ' The transaction is committed unless a path below sets this to False, so every early exit
        ' must decide explicitly whether its work is kept.
        Dim commit As Boolean = True

        'not sure this is needed, in case we have some issue in stored procedure [qryMMSTransactionStockCountLocation_InsertRecord]
        'we should remove milliseconds from date location.applydate, location.startdate and location.endtime
        If location.ApplyDate.HasValue Then
            ' Rebuilding the value from year to second drops the fractional part: 10:15:30.987
            ' becomes 10:15:30.000. The matching done later by CheckCountExists then compares
            ' whole seconds. The new DateTime also carries Unspecified Kind.
            location.ApplyDate = New DateTime(location.ApplyDate.Value.Year, location.ApplyDate.Value.Month, location.ApplyDate.Value.Day, location.ApplyDate.Value.Hour, location.ApplyDate.Value.Minute, location.ApplyDate.Value.Second)
        End If

        If location.StartTime.HasValue Then
            location.StartTime = New DateTime(location.StartTime.Value.Year, location.StartTime.Value.Month, location.StartTime.Value.Day, location.StartTime.Value.Hour, location.StartTime.Value.Minute, location.StartTime.Value.Second)
        End If


        If location.EndTime.HasValue Then
            location.EndTime = New DateTime(location.EndTime.Value.Year, location.EndTime.Value.Month, location.EndTime.Value.Day, location.EndTime.Value.Hour, location.EndTime.Value.Minute, location.EndTime.Value.Second)
        End If

        Try
            ' Every lookup and insert below receives this transaction, so the existence checks see
            ' headers and details already inserted earlier in the same call.
            transaction = Brinofen.Data.DataUtility.BeginTransaction("", IsolationLevel.ReadCommitted)

            'make sure this stock count hasn't been inserted
            With location
                ' The non-batch duplicate check matches on entity, clerk ID, clerk name, create
                ' date, count type and apply date. ApplyDate is converted to a plain DateTime
                ' here, so it must hold a value on this path.
                If Not useBatch Then
                    stockLocation = CheckCountExists(.EntityID, .ClerkID, .ClerkName, .CreateDate, .StockCountTypeID, .ApplyDate, transaction)
                ' Batch uploads are matched by entity, start time and batch ID. If either
                ' StartTime or BatchID is Nothing, neither check runs, stockLocation stays
                ' Nothing, and a new header is always inserted.
                ElseIf .StartTime IsNot Nothing AndAlso .BatchID IsNot Nothing Then
                    stockLocation = CheckBatchCountExists(.EntityID, .StartTime, .BatchID, transaction)
                End If

                If stockLocation Is Nothing Then
                    stockLocation = InsertRecord(location, transaction)

                    ' Here commit is still True, so after this Return the Finally block commits
                    ' rather than rolls back.
                    If stockLocation Is Nothing Then
                        errorList?.Add("Failed to add stock count record")
                        Return Nothing
                    End If
                Else

                    ' A repeated batch reuses the existing header and moves its end time to this
                    ' upload's EndTime. Its details are then added to the same header in the loop
                    ' below.
                    If useBatch Then
                        UpdateEndTime(stockLocation.TransactionStockCountLocationID, location.EndTime, transaction)
                    ElseIf Not appendToExistingCount Then

                        'if already exists then don't insert count
                        errorList?.Add("Stock count already exists")
                        ' A non-batch count that already exists is refused unless
                        ' appendToExistingCount is set. The transaction is rolled back and Nothing
                        ' is returned.
                        commit = False
                        Return Nothing
                    End If

                End If
            End With

            '-----------------------------------------------------------------------------------------------------------------------
            'need to insert only the sub records since the main table record is already there
            '-----------------------------------------------------------------------------------------------------------------------
            For Each transactionCountDetail As TransactionStockCountLocationDetail In detailList

                ' Same whole-second trimming as for the header dates, applied to each detail's
                ' count time.
                If transactionCountDetail.CountTime.HasValue Then
                    transactionCountDetail.CountTime = New DateTime(transactionCountDetail.CountTime.Value.Year, transactionCountDetail.CountTime.Value.Month, transactionCountDetail.CountTime.Value.Day, transactionCountDetail.CountTime.Value.Hour, transactionCountDetail.CountTime.Value.Minute, transactionCountDetail.CountTime.Value.Second)
                End If

                '-----------------------------------------
                'Brinofen requirement: if the count unit is case it's only one unit
                'and should be returned as the base unit by default for more flexible processing
                '-----------------------------------------
                If transactionCountDetail.StockUnit3 Is Nothing Then
                    ' Single throws if the item's inventory unit query yields no row or more than
                    ' one. That exception reaches the Catch block, which rolls back the whole
                    ' count, header included.
                    Dim inventoryUnit As String = (From x In ItemService.ListInventoryUnit(transactionCountDetail.ItemID).Tables(0) Select x.Field(Of String)("InventoryUnit")).Single()

                    transactionCountDetail.StockUnit3 = inventoryUnit
                    transactionCountDetail.StockOnHand3 = 0.0

                    ' Example: StockUnit2 "EA" with 5 counted, and an inventory unit of "EA". Slot
                    ' 3 becomes "EA" with 5, and slot 2 is cleared to Nothing with 0. If the units
                    ' differ, slot 3 keeps the inventory unit with 0 and slot 2 is left untouched.
                    If inventoryUnit = transactionCountDetail.StockUnit2 Then
                        transactionCountDetail.StockOnHand3 = transactionCountDetail.StockOnHand2
                        transactionCountDetail.StockUnit2 = Nothing
                        transactionCountDetail.StockOnHand2 = 0.0
                    End If
                End If

                ' The total is calculated after the unit move above, so a quantity shifted from
                ' slot 2 into slot 3 is still counted, under slot 3's unit. When
                ' calculateStockOnHand is False, the StockCount already on the detail is stored as
                ' it is.
                If calculateStockOnHand Then
                    transactionCountDetail.StockCount = InventoryProcessing.CalculateStockOnHand(transactionCountDetail.StockOnHand1, transactionCountDetail.StockOnHand2, transactionCountDetail.StockOnHand3, transactionCountDetail.StockOnHand4, transactionCountDetail.StockUnit1, transactionCountDetail.StockUnit2, transactionCountDetail.StockUnit3, transactionCountDetail.StockUnit4)
                End If

                ' When the item is already recorded for this header and location, only this detail
                ' is skipped and an error is noted. The loop carries on, and the remaining details
                ' are still committed.
                If checkItemExists Then
                    Dim existingItem As Brinofen.BusinessObjects.TransactionStockCountLocation = CheckCountItemExists(stockLocation.TransactionStockCountLocationID, transactionCountDetail.LocationID, transactionCountDetail.ItemID, transaction)

                    If existingItem IsNot Nothing Then
                        errorList?.Add(String.Format("EntityID: {0} Item:{1} already exists in stock count for location:{2}", transactionCountDetail.EntityID, transactionCountDetail.ItemID, transactionCountDetail.LocationID))
                        Continue For
                    End If
                End If

                ' A result of zero or less counts as failure. Unlike the skip above, this aborts
                ' the whole call: commit becomes False and every header and detail written in this
                ' call is rolled back. The message text is the same one used for a duplicate item.
                If qryMMSTransactionStockCountLocationDetail_Insert(stockLocation.TransactionStockCountLocationID,
                                                transactionCountDetail.LocationID, transactionCountDetail.ItemID,
                                                transactionCountDetail.StockCount, transactionCountDetail.StockOnHand1,
                                                transactionCountDetail.StockOnHand2,
                                                transactionCountDetail.StockOnHand3,
                                                transactionCountDetail.StockOnHand4, transactionCountDetail.StockUnit1,
                                                transactionCountDetail.StockUnit2,
                                                transactionCountDetail.StockUnit3,
                                                transactionCountDetail.StockUnit4, transactionCountDetail.Apply,
                                                transactionCountDetail.ReadyToApply,
                                                transactionCountDetail.CreateDate, transactionCountDetail.CountTime,
                                                transactionCountDetail.VendorEntityItemID, transaction,
                                                Nothing, False) <= 0 Then

                    errorList?.Add(String.Format("EntityID: {0} Item:{1} already exists in stock count for location:{2}", transactionCountDetail.EntityID, transactionCountDetail.ItemID, transactionCountDetail.LocationID))

                    commit = False
                    Return Nothing
                End If
            Next


        Catch ex As Exception
            ' Any exception, including the Single failure above, leaves the caller with Nothing
            ' and forces a rollback. The policy decides whether the exception also propagates.
            commit = False
            stockLocation = Nothing
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        Finally
            ' Finally runs even after the Return statements inside Try, so each path ends the
            ' transaction exactly once. The transaction is Nothing only when BeginTransaction
            ' itself failed.
            If transaction IsNot Nothing Then
                If commit Then
                    Brinofen.Data.DataUtility.CommitTransaction(transaction)
                Else
                    Brinofen.Data.DataUtility.RollbackTransaction(transaction)
                End If
            End If
        End Try

        Return stockLocation

    End Function

    ''' <summary>
    ''' Finds the header row under which this item is already counted for the given header and
    ''' location. Only the first row is read, and Nothing is returned when there is no match or when
    ''' the policy swallows an error.
    ''' </summary>
    Public Shared Function CheckCountItemExists(ByVal transactionStockCountLocationID As Int64, ByVal locationID As Int64, ByVal itemID As Int64, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Brinofen.BusinessObjects.TransactionStockCountLocation
        Dim stockLocation As Brinofen.BusinessObjects.TransactionStockCountLocation = Nothing

        Try
            Using dataReader As IDataReader = Brinofen.Data.TransactionStockCountData.qryMMSTransactionStockCountLocation_CheckCountItemExists_Reader(transactionStockCountLocationID, locationID, itemID, transaction)
                If dataReader.Read() Then
                    stockLocation = New Brinofen.BusinessObjects.TransactionStockCountLocation(dataReader)
                End If
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return stockLocation
    End Function

    ''' <summary>
    ''' Looks up a non-batch count by its identifying fields. It returns the first matching header
    ''' or Nothing. Passing the caller's transaction lets it see headers inserted earlier in the
    ''' same transaction.
    ''' </summary>
    Public Shared Function CheckCountExists(ByVal entityID As Int64, ByVal clerkID As Int64, ByVal clerkName As String, ByVal createDate As DateTime, ByVal stockCountTypeID As Int32, ByVal applyDate As DateTime, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Brinofen.BusinessObjects.TransactionStockCountLocation
        Dim stockLocation As Brinofen.BusinessObjects.TransactionStockCountLocation = Nothing

        Try
            Using dataReader As IDataReader = Brinofen.Data.TransactionStockCountData.qryMMSTransactionStockCountLocation_CheckCountExists_Reader(entityID, clerkID, clerkName, createDate, stockCountTypeID, applyDate, transaction)
                If dataReader.Read() Then
                    stockLocation = New Brinofen.BusinessObjects.TransactionStockCountLocation(dataReader)
                End If
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return stockLocation
    End Function

    ''' <summary>
    ''' Looks up a batch header by entity, start time and batch ID. It returns the first match, or
    ''' Nothing when none exists or an error is swallowed.
    ''' </summary>
    Public Shared Function CheckBatchCountExists(ByVal entityID As Int64, ByVal startTime As DateTime, ByVal batchID As Int32, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Brinofen.BusinessObjects.TransactionStockCountLocation
        Dim stockLocation As Brinofen.BusinessObjects.TransactionStockCountLocation = Nothing

        Try
            Using dataReader As IDataReader = Brinofen.Data.TransactionStockCountData.qryMMSTransactionStockCountLocation_CheckBatchCountExists_Reader(entityID, startTime, batchID, transaction)
                If dataReader.Read() Then
                    stockLocation = New Brinofen.BusinessObjects.TransactionStockCountLocation(dataReader)
                End If
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return stockLocation
    End Function

    ''' <summary>
    ''' Inserts a header from a business object and builds the result from the row the insert
    ''' returns. It reads ApplyDate.Value, so a header without an apply date raises an exception,
    ''' which goes to the policy. This is the only overload that sends ApplicablePeriod.
    ''' </summary>
    Public Shared Function InsertRecord(ByVal location As Brinofen.BusinessObjects.TransactionStockCountLocation,
                                        Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Brinofen.BusinessObjects.TransactionStockCountLocation

        Dim stockLocation As Brinofen.BusinessObjects.TransactionStockCountLocation = Nothing

        Try
            With location
                Using dataReader As IDataReader = Brinofen.Data.TransactionStockCountData.qryMMSTransactionStockCountLocation_InsertRecord_Reader(.EntityID, .ClerkID, .ClerkName, .CreateDate, .StockCountType, .StockCountTypeID, .StockCountName, .Status, .ApplyDate.Value, .BatchID, .StartTime, .EndTime, .AutoGenerated, .ApplicablePeriod, transaction)
                    If dataReader.Read() Then
                        stockLocation = New Brinofen.BusinessObjects.TransactionStockCountLocation(dataReader)
                    End If
                End Using
            End With
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return stockLocation
    End Function

    Public Shared Function InsertRecord(ByVal entityID As Int64, ByVal clerkID As Int64, ByVal clerkName As String,
                                        ByVal createDate As DateTime, ByVal stockCountType As String, ByVal stockCountTypeID As Int32,
                                        ByVal stockCountName As String, ByVal status As String, ByVal applyDate As DateTime,
                                        ByVal batchID As Int32?, ByVal startTime As DateTime?, ByVal endTime As DateTime?,
                                        Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Brinofen.BusinessObjects.TransactionStockCountLocation

        Return InsertRecord(entityID, clerkID, clerkName, createDate, stockCountType, stockCountTypeID, stockCountName, status,
                            applyDate, batchID, startTime, endTime, False, transaction)

    End Function
    ''' <summary>
    ''' Inserts a header from individual values and returns it as read back from the insert's result
    ''' row. It always sends Nothing for the applicable period, so callers that need that field must
    ''' use the object overload.
    ''' </summary>
    Public Shared Function InsertRecord(ByVal entityID As Int64, ByVal clerkID As Int64, ByVal clerkName As String,
                                        ByVal createDate As DateTime, ByVal stockCountType As String, ByVal stockCountTypeID As Int32,
                                        ByVal stockCountName As String, ByVal status As String, ByVal applyDate As DateTime,
                                        ByVal batchID As Int32?, ByVal startTime As DateTime?, ByVal endTime As DateTime?,
                                        ByVal autoGenerated As Boolean, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Brinofen.BusinessObjects.TransactionStockCountLocation

        Dim stockLocation As Brinofen.BusinessObjects.TransactionStockCountLocation = Nothing

        Try
            Using dataReader As IDataReader = Brinofen.Data.TransactionStockCountData.qryMMSTransactionStockCountLocation_InsertRecord_Reader(entityID, clerkID, clerkName, createDate, stockCountType, stockCountTypeID, stockCountName, status, applyDate, batchID, startTime, endTime, autoGenerated, Nothing, transaction)
                If dataReader.Read() Then
                    stockLocation = New Brinofen.BusinessObjects.TransactionStockCountLocation(dataReader)
                End If
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return stockLocation
    End Function

#End Region


#Region "Check TSL Exists for Date"
    ''' <summary>
    ''' The found header ID comes back through the ByRef argument, and the return value is the data
    ''' layer's count. If the policy swallows an error, -1 is returned and the ByRef ID is left as
    ''' the data layer left it.
    ''' </summary>
    Public Shared Function CheckExistsByDate(ByVal entityID As Int64, ByVal applyDate As Date, ByRef transactionStockCountLocationID As Long, _
                                           Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Integer
        Dim existsCount = -1
        Try
            existsCount = Brinofen.Data.TransactionStockCountData.qryMMSTransactionStockCountLocation_CheckExistsByDate(entityID, applyDate, transactionStockCountLocationID, transaction,
                Nothing, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return existsCount
    End Function
#End Region

#Region "Get Monthly Stock Counts"
    ''' <summary>
    ''' Returns the first header the query yields for the entity, period end and day offset. The
    ''' offset is passed through unchanged, and the result is Nothing when no row comes back.
    ''' </summary>
    Public Shared Function GetAppliedMonthlyCountFromPeriodEnd(ByVal entityID As Int64, ByVal periodEnd As Date, ByVal daysFromEndOfPeriod As Integer, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As TransactionStockCountLocation

        Dim stockLocation As Brinofen.BusinessObjects.TransactionStockCountLocation = Nothing

        Try
            Using dataReader As IDataReader = Brinofen.Data.TransactionStockCountData.qryMMSTransactionStockCountLocation_GetAppliedMonthlyCountFromPeriodEnd_Reader(entityID, periodEnd, daysFromEndOfPeriod, transaction)
                If dataReader.Read() Then
                    stockLocation = New Brinofen.BusinessObjects.TransactionStockCountLocation(dataReader)
                End If
            End Using

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return stockLocation

    End Function
#End Region

#Region "ListBatch"

    ''' <summary>
    ''' Returns the filtered header list as a DataSet whose table is named
    ''' "TransactionStockCountLocation", so callers can read the table by that name.
    ''' </summary>
    Public Shared Function TransactionStockCountLocation_ListBatch(ByVal entityID As Int64, ByVal status As String, ByVal countTypeID As Int64,
                                   ByVal startDate As DateTime, ByVal endDate As DateTime, ByVal includeOpenMonthlyCount As Boolean, ByVal includeAutoGeneratedCounts As Boolean) As DataSet

        Dim dsReturn As DataSet = Nothing

        Try
            dsReturn = Brinofen.Data.TransactionStockCountData.qryMMSTransactionStockCountLocation_ListBatch(entityID, status, countTypeID, startDate, endDate, includeOpenMonthlyCount, includeAutoGeneratedCounts, "TransactionStockCountLocation")
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        ' DataSetValid decides what counts as usable. Anything it rejects, including the Nothing
        ' left by a swallowed error, reaches the caller as Nothing rather than as an empty
        ' DataSet.
        If ServicesUtility.DataSetValid(dsReturn) Then
            Return dsReturn
        Else
            Return Nothing
        End If

    End Function

#End Region

#Region "ListVariance"

    ''' <summary>
    ''' Builds the variance list for one count from a multi-result reader. Each item is then
    ''' converted in place to the unit chosen by the stock count variance display setting.
    ''' </summary>
    Public Shared Function TransactionStockCountLocation_ListVariance(ByVal lID As Int64) As StockCountLocationItemList

        Dim tslList As StockCountLocationItemList = Nothing

        Try
            ' The display-unit setting is read once before the reader opens and applied to every
            ' item. A change to the setting takes effect on the next call.
            Dim displayUOM As Integer = ConfigurationService.GetConfigurationInteger(Brinofen.BusinessObjects.ConfigurationEnum.UOMDisplayValuesStockCountVarianceUOM)
            Using dataReader As IDataReader = Brinofen.Data.TransactionStockCountData.qryMMSTransactionStockCountLocation_ListVariance_Multi_Reader(lID)
                tslList = New StockCountLocationItemList(dataReader)
                For Each sclItem As StockCountLocationItem In tslList
                    UOMConvertibleService.ConvertToDisplayUnits(sclItem, displayUOM)
                Next
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return tslList
    End Function

#End Region



#Region "Update"

    ''' <summary>
    ''' Renames a count and moves its apply date in one data call. When OriginalApplyDate has no
    ''' value, DateTime.MinValue is sent in its place. The trailing literal 2 is passed through
    ''' unchanged. The return value is the affected row count, or 0 on a swallowed error.
    ''' </summary>
    Public Shared Function TransactionStockCountLocation_Update(ByVal lID As Int64, ByVal applyDateTime As Brinofen.Inventory.BusinessObjects.ApplyDateHolder, ByVal sStockCountName As String) As Integer
        Dim affectedRows As Integer = 0

        Try
            affectedRows = Brinofen.Data.TransactionStockCountData.qryMMSTransactionStockCountLocation_Update(lID, applyDateTime.ApplyDate, If(applyDateTime.OriginalApplyDate.HasValue, applyDateTime.OriginalApplyDate.Value, DateTime.MinValue), sStockCountName, 2)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return affectedRows

    End Function


#End Region

#Region "qryMMSTransactionStockCountLocation_CheckExists"

    ''' <summary>
    ''' The Boolean result is True on every path that returns, including after a swallowed error.
    ''' The real outcome comes back through lID and sExistingCountType, which the data layer sets.
    ''' </summary>
    Public Shared Function TransactionStockCountLocation_CheckExists(ByVal lEntityID As Int64, ByVal applyDate As Date, ByRef lID As Int64, ByRef sExistingCountType As String, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Boolean

        Try
            Brinofen.Data.TransactionStockCountData.qryMMSTransactionStockCountLocation_CheckExists(lEntityID, applyDate, lID, sExistingCountType, transaction)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return True
    End Function

#End Region

#Region "qryMMSTransactionStockCountLocation_Merge"

    ''' <summary>
    ''' Calls the data layer's merge for the entity, count type and apply date against lExistingID.
    ''' It returns the affected row count, or 0 if the policy swallows an error.
    ''' </summary>
    Public Shared Function TransactionStockCountLocation_Merge(ByVal lEntityID As Int64, ByVal iCountType As Integer, ByVal applyDate As Date, ByVal lExistingID As Int64) As Integer
        Dim affectedRows As Integer = 0

        Try
            affectedRows = Brinofen.Data.TransactionStockCountData.qryMMSTransactionStockCountLocation_Merge(lEntityID, iCountType, applyDate, lExistingID)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return affectedRows
    End Function

#End Region

#Region "ReadyToApply"

    ''' <summary>
    ''' True when the data layer reports zero details not yet ready to apply. If an error is
    ''' swallowed, the counter stays at its initial 0 and the method also returns True.
    ''' </summary>
    Public Shared Function TransactionStockCountLocation_CheckReadyToApply(ByVal lID As Int64) As Boolean
        Dim iCountNotApply As Integer = 0

        Try
            Brinofen.Data.TransactionStockCountData.qryMMSTransactionStockCountLocation_CheckReadyToApply(lID, iCountNotApply)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return iCountNotApply = 0

    End Function

#End Region


#Region "Update ApplyDate"

    ''' <summary>
    ''' Sets a new apply date on one header, within the caller's transaction when given. It returns
    ''' the affected rows, or -1 when the policy swallows an error.
    ''' </summary>
    Public Shared Function UpdateApplyDate(ByVal id As Int64, ByVal applyDate As Date, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Integer
        Dim affectedRows As Integer = -1

        Try
            affectedRows = Brinofen.Data.TransactionStockCountData.qryMMSTransactionStockCountLocation_UpdateApplyDate(id, applyDate, transaction)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return affectedRows

    End Function

#End Region

#Region "Update ApplyStatus"

    ''' <summary>
    ''' The ApplyStatus enum is stored as its integer value through CInt, so renumbering that enum
    ''' changes what is written.
    ''' </summary>
    Public Shared Function UpdateApplyStatus(ByVal id As Int64, ByVal ApplyStatus As ApplyStatus, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Integer
        Dim affectedRows As Integer = -1

        Try
            affectedRows = Brinofen.Data.TransactionStockCountData.qryMMSTransactionStockCountLocation_UpdateApplyStatus(id, CInt(ApplyStatus), transaction)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return affectedRows

    End Function

#End Region


#Region "UpdateEndTime"

    ''' <summary>
    ''' Used by InsertStockCount when a batch is uploaded again, to extend the existing header. It
    ''' runs in that call's transaction. A Nothing endTime is passed on as is, and -1 is returned on
    ''' a swallowed error.
    ''' </summary>
    Public Shared Function UpdateEndTime(ByVal id As Int64, ByVal endTime As DateTime?, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Integer
        Dim affectedRows As Integer = -1

        Try
            affectedRows = Brinofen.Data.TransactionStockCountData.qryMMSTransactionStockCountLocation_UpdateEndTime(id, endTime, transaction)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return affectedRows

    End Function

#End Region

#Region "Select_AllGroups_AllSubGroups_OrderBySubGroup"

    ''' <summary>
    ''' This and the following Select_ methods each call one multi-result query. Their names give
    ''' the group filter, the subgroup filter and the ordering. Each returns the DataSet only when
    ''' DataSetValid accepts it, otherwise Nothing.
    ''' </summary>
    Public Shared Function Select_AllGroups_AllSubGroups_OrderBySubGroup(ByVal id As Int64, ByVal locationID As Int64, ByVal stillToAppliedOnly As Boolean, ByVal changeMode As Boolean) As DataSet

        Dim dsReturn As DataSet = Nothing

        Try
            dsReturn = Brinofen.Data.TransactionStockCountData.qryMMSTransactionStockCountLocation_Select_AllGroups_AllSubGroups_OrderBySubGroup_Multi(id, locationID, stillToAppliedOnly, changeMode)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        If ServicesUtility.DataSetValid(dsReturn) Then
            Return dsReturn
        Else
            Return Nothing
        End If

    End Function

#End Region

#Region "Select_AllGroups_AllSubGroups_OrderByTravelPath"

    Public Shared Function Select_AllGroups_AllSubGroups_OrderByTravelPath(ByVal id As Int64, ByVal locationID As Int64, ByVal stillToAppliedOnly As Boolean, ByVal changeMode As Boolean) As DataSet

        Dim dsReturn As DataSet = Nothing

        Try
            dsReturn = Brinofen.Data.TransactionStockCountData.qryMMSTransactionStockCountLocation_Select_AllGroups_AllSubGroups_OrderByTravelPath_Multi(id, locationID, stillToAppliedOnly, changeMode)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        If ServicesUtility.DataSetValid(dsReturn) Then
            Return dsReturn
        Else
            Return Nothing
        End If

    End Function

#End Region


#Region "Select_AllGroups_BySubGroup_OrderBySubGroup"

    ''' <summary>
    ''' Same pattern, limited to a single subgroup across all groups and ordered by subgroup.
    ''' </summary>
    Public Shared Function Select_AllGroups_BySubGroup_OrderBySubGroup(ByVal id As Int64, ByVal locationID As Int64, ByVal stillToAppliedOnly As Boolean, ByVal changeMode As Boolean, ByVal subGroupID As Int64) As DataSet

        Dim dsReturn As DataSet = Nothing

        Try
            dsReturn = Brinofen.Data.TransactionStockCountData.qryMMSTransactionStockCountLocation_Select_AllGroups_BySubGroup_OrderBySubGroup_Multi(id, locationID, stillToAppliedOnly, changeMode, subGroupID)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        If ServicesUtility.DataSetValid(dsReturn) Then
            Return dsReturn
        Else
            Return Nothing
        End If

    End Function

#End Region

#Region "Select_AllGroups_BySubGroup_OrderByTravelPath"

    Public Shared Function Select_AllGroups_BySubGroup_OrderByTravelPath(ByVal id As Int64, ByVal locationID As Int64, ByVal stillToAppliedOnly As Boolean, ByVal changeMode As Boolean, ByVal subGroupID As Int64) As DataSet

        Dim dsReturn As DataSet = Nothing

        Try
            dsReturn = Brinofen.Data.TransactionStockCountData.qryMMSTransactionStockCountLocation_Select_AllGroups_BySubGroup_OrderByTravelPath_Multi(id, locationID, stillToAppliedOnly, changeMode, subGroupID)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        If ServicesUtility.DataSetValid(dsReturn) Then
            Return dsReturn
        Else
            Return Nothing
        End If

    End Function

#End Region

#Region "Select_ByGroup_AllSubGroups_OrderBySubGroup"

    ''' <summary>
    ''' Same pattern, limited to a single group across all its subgroups. The TravelPath variant
    ''' below differs only in its ordering.
    ''' </summary>
    Public Shared Function Select_ByGroup_AllSubGroups_OrderBySubGroup(ByVal id As Int64, ByVal locationID As Int64, ByVal stillToAppliedOnly As Boolean, ByVal changeMode As Boolean, ByVal groupID As Int64) As DataSet

        Dim dsReturn As DataSet = Nothing

        Try
            dsReturn = Brinofen.Data.TransactionStockCountData.qryMMSTransactionStockCountLocation_Select_ByGroup_AllSubGroups_OrderBySubGroup_Multi(id, locationID, stillToAppliedOnly, changeMode, groupID)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        If ServicesUtility.DataSetValid(dsReturn) Then
            Return dsReturn
        Else
            Return Nothing
        End If

    End Function

#End Region

#Region "Select_ByGroup_AllSubGroups_OrderByTravelPath"

    Public Shared Function Select_ByGroup_AllSubGroups_OrderByTravelPath(ByVal id As Int64, ByVal locationID As Int64, ByVal stillToAppliedOnly As Boolean, ByVal changeMode As Boolean, ByVal groupID As Int64) As DataSet

        Dim dsReturn As DataSet = Nothing

        Try
            dsReturn = Brinofen.Data.TransactionStockCountData.qryMMSTransactionStockCountLocation_Select_ByGroup_AllSubGroups_OrderByTravelPath_Multi(id, locationID, stillToAppliedOnly, changeMode, groupID)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        If ServicesUtility.DataSetValid(dsReturn) Then
            Return dsReturn
        Else
            Return Nothing
        End If

    End Function

#End Region


#Region "Select_ByGroup_BySubGroup_OrderBySubGroup"


    ''' <summary>
    ''' The typed counterpart of the group-and-subgroup selects: it returns
    ''' StockCountLocationItemList instead of a DataSet. Items are converted to display units using
    ''' the general display-unit setting, not the variance one.
    ''' </summary>
    Public Shared Function SelectByGroupBySubGroup(ByVal id As Long, ByVal locationID As Long, ByVal stillToAppliedOnly As Boolean, ByVal changeMode As Boolean, ByVal groupID As Long, ByVal subGroupID As Long) As StockCountLocationItemList

        Dim tslList As StockCountLocationItemList = Nothing

        Try
            Using dataReader As IDataReader = Brinofen.Data.TransactionStockCountData.qryMMSTransactionStockCountLocation_Select_ListForDisplay_Reader(id, locationID, stillToAppliedOnly, changeMode, groupID, subGroupID)
                tslList = New StockCountLocationItemList(dataReader)
                Dim displayUOM As Integer = ConfigurationService.GetConfigurationInteger(Brinofen.BusinessObjects.ConfigurationEnum.UOMDisplayValuesDisplayUOM)
                For Each sclItem As StockCountLocationItem In tslList
                    UOMConvertibleService.ConvertToDisplayUnits(sclItem, displayUOM)
                Next

            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return tslList
    End Function

    ''' <summary>
    ''' DataSet form of the group-and-subgroup filter, ordered by subgroup. It returns Nothing when
    ''' DataSetValid rejects the result.
    ''' </summary>
    Public Shared Function Select_ByGroup_BySubGroup_OrderBySubGroup(ByVal id As Int64, ByVal locationID As Int64, ByVal stillToAppliedOnly As Boolean, ByVal changeMode As Boolean, ByVal groupID As Int64, ByVal subGroupID As Int64) As DataSet

        Dim dsReturn As DataSet = Nothing

        Try
            dsReturn = Brinofen.Data.TransactionStockCountData.qryMMSTransactionStockCountLocation_Select_ByGroup_BySubGroup_OrderBySubGroup_Multi(id, locationID, stillToAppliedOnly, changeMode, groupID, subGroupID)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        If ServicesUtility.DataSetValid(dsReturn) Then
            Return dsReturn
        Else
            Return Nothing
        End If

    End Function
#End Region

#Region "Select_ByGroup_BySubGroup_OrderByTravelPath"

    Public Shared Function Select_ByGroup_BySubGroup_OrderByTravelPath(ByVal id As Int64, ByVal locationID As Int64, ByVal stillToAppliedOnly As Boolean, ByVal changeMode As Boolean, ByVal groupID As Int64, ByVal subGroupID As Int64) As DataSet

        Dim dsReturn As DataSet = Nothing

        Try
            dsReturn = Brinofen.Data.TransactionStockCountData.qryMMSTransactionStockCountLocation_Select_ByGroup_BySubGroup_OrderByTravelPath_Multi(id, locationID, stillToAppliedOnly, changeMode, groupID, subGroupID)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        If ServicesUtility.DataSetValid(dsReturn) Then
            Return dsReturn
        Else
            Return Nothing
        End If

    End Function

#End Region

#Region "GetByTransactionStockCountLocationID"

    ''' <summary>
    ''' Loads one header by ID, within the given transaction when supplied. It returns Nothing when
    ''' no row is found or an error is swallowed.
    ''' </summary>
    Public Shared Function GetByTransactionStockCountLocationID(ByVal id As Int64, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As TransactionStockCountLocation

        Dim stockLocation As Brinofen.BusinessObjects.TransactionStockCountLocation = Nothing

        Try
            Using dataReader As IDataReader = Brinofen.Data.TransactionStockCountData.qryMMSTransactionStockCountLocation_GetByTransactionStockCountLocationID_Reader(id, transaction)
                If dataReader.Read() Then
                    stockLocation = New Brinofen.BusinessObjects.TransactionStockCountLocation(dataReader)
                End If
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return stockLocation

    End Function

#End Region

#Region "GetCountStartEndApplyDateById"

    ''' <summary>
    ''' Both IDs must exist, because each loaded header is used without a Nothing check. A ByRef
    ''' date is changed only when its header has an apply date; otherwise the caller's value is
    ''' kept.
    ''' </summary>
    Public Shared Sub GetCountStartEndApplyDateById(ByVal startId As Int64, ByVal endId As Int64, ByRef startApplyDate As DateTime, ByRef endApplyDate As DateTime)

        Dim startStockLocation = GetByTransactionStockCountLocationID(startId)
        If startStockLocation.ApplyDate IsNot Nothing Then
            startApplyDate = startStockLocation.ApplyDate
        End If

        Dim endStockLocation = GetByTransactionStockCountLocationID(endId)
        If endStockLocation.ApplyDate IsNot Nothing Then
            endApplyDate = endStockLocation.ApplyDate
        End If

    End Sub

    ''' <summary>
    ''' The list always holds two entries, start first and end second. Either entry may be Nothing
    ''' if its ID was not found.
    ''' </summary>
    Public Shared Function GetStockCountStartEndById(ByVal startId As Int64, ByVal endId As Int64) As TransactionStockCountLocationList

        Dim stockList As New TransactionStockCountLocationList
        stockList.Add(GetByTransactionStockCountLocationID(startId))
        stockList.Add(GetByTransactionStockCountLocationID(endId))
        Return stockList

    End Function

#End Region

#Region "Get Monthly Stock Counts"

    ''' <summary>
    ''' Returns the first header the period query yields for the entity and business date, or
    ''' Nothing when none is found.
    ''' </summary>
    Public Shared Function GetMonthlyStockCount(ByVal entityID As Int64, ByVal businessDate As DateTime) As TransactionStockCountLocation

        Dim stockLocation As Brinofen.BusinessObjects.TransactionStockCountLocation = Nothing

        Try
            Using dataReader As IDataReader = Brinofen.Data.TransactionStockCountData.qryMMSTransactionStockCountLocation_PeriodStockCount_Reader(entityID, businessDate)
                If dataReader.Read() Then
                    stockLocation = New Brinofen.BusinessObjects.TransactionStockCountLocation(dataReader)
                End If
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return stockLocation

    End Function

    ''' <summary>
    ''' True only when the scalar query returns a non-zero ID. A zero result or a swallowed error
    ''' gives False.
    ''' </summary>
    Public Shared Function MonthlyStockCountExistsForApplicablePeriod(ByVal entityID As Int64, ByVal applicablePeriod As DateTime) As Boolean

        Dim rValue = False

        Dim existingID As Int64 = 0
        Try
            existingID = Brinofen.Data.TransactionStockCountData.qryMMSTransactionStockCountLocation_CheckExists_MonthlyCountExistForApplicablePeriod_Scalar(entityID, applicablePeriod)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        If existingID <> 0 Then
            rValue = True
        End If

        Return rValue

    End Function

    ''' <summary>
    ''' Same rule as the applicable-period check, but the lookup is keyed on the apply date.
    ''' </summary>
    Public Shared Function MonthlyStockCountExistsForPeriod(ByVal entityID As Int64, ByVal applyDate As DateTime) As Boolean

        Dim rValue = False

        Dim existingID As Int64 = 0
        Try
            existingID = Brinofen.Data.TransactionStockCountData.qryMMSTransactionStockCountLocation_CheckExists_MonthlyCountExistForPeriod_Scalar(entityID, applyDate)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        If existingID <> 0 Then
            rValue = True
        End If

        Return rValue

    End Function

#End Region

#Region "Get Previous Monthly Stock Count for period prior to Begin"
    ''' <summary>
    ''' The local is a non-nullable Date that starts at MxConstants.DATETIME_NULL. The nullable
    ''' result therefore always has a value, and that constant comes back when an error is
    ''' swallowed.
    ''' </summary>
    Public Shared Function GetPreviousAppliedMonthlyDate(ByVal entityId As Int64) As DateTime?
        Dim returnVal As Date = MxConstants.DATETIME_NULL
        Try
            returnVal = Brinofen.Data.TransactionStockCountData.qryMMSTransactionStockCountLocation_GetPreviousAppliedMonthlyDate_Scalar(entityId)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return returnVal
    End Function
#End Region

#Region "Select Auto Counts"

    ''' <summary>
    ''' Reads auto-count detail rows for the entity and count type into a typed list. It returns
    ''' Nothing if the policy swallows an error.
    ''' </summary>
    Public Shared Function SelectAutoCount(ByVal entityID As Int64, ByVal countTypeID As Int32) As TransactionStockCountLocationDetailList

        Dim tslList As TransactionStockCountLocationDetailList = Nothing

        Try
            Using dataReader As IDataReader = Brinofen.Data.TransactionStockCountData.qryMMSTransactionStockCountLocation_SelectAutoCount_Reader(entityID, countTypeID)
                tslList = New TransactionStockCountLocationDetailList(dataReader)
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return tslList
    End Function

#End Region

#Region "List All"

    ''' <summary>
    ''' Uses the same filters and ListBatch query as TransactionStockCountLocation_ListBatch, but
    ''' through a reader into a typed list. It does not apply the DataSetValid check.
    ''' </summary>
    Public Shared Function ListAll(ByVal entityID As Int64, ByVal status As String, ByVal countTypeID As Int64,
                                   ByVal startDate As DateTime, ByVal endDate As DateTime, ByVal includeOpenMonthlyCount As Boolean, ByVal includeAutoGeneratedCounts As Boolean) As TransactionStockCountLocationList

        Dim tslList As TransactionStockCountLocationList = Nothing

        Try
            Using dataReader As IDataReader = Brinofen.Data.TransactionStockCountData.qryMMSTransactionStockCountLocation_ListBatch_Reader(entityID, status, countTypeID, startDate, endDate, includeOpenMonthlyCount, includeAutoGeneratedCounts)
                tslList = New TransactionStockCountLocationList(dataReader)
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return tslList
    End Function
#End Region

#Region "GetPreviousAutoGeneratedCountApplyDate"
    ''' <summary>
    ''' The unqualified call resolves through the Imports of TransactionStockCountData.
    ''' DATETIME_NULL is returned when the policy swallows an error.
    ''' </summary>
    Public Shared Function GetPreviousAutoGeneratedCountApplyDate(entityId As Long) As DateTime
        Dim prevApplyDate As DateTime = MxConstants.DATETIME_NULL
        Try
            prevApplyDate = qryMMSTransactionStockCountLocation_GetPreviousAutoGeneratedCountApplyDate_Scalar(entityId)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return prevApplyDate
    End Function
#End Region
End Class
