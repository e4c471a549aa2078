' Moves offline cash-handling data between a device and the server database: it stores uploaded
' cashups, float counts, banking records and float movements, and reads the same record shapes
' back for download. Each Process method runs several saves in one caller-supplied SqlTransaction,
' in an order where ids made by an earlier save are copied into later records. Float movements and
' their summaries are upserted by SyncId, so sending the same record twice updates the row instead
' of adding a second one. The Get methods read multi-result-set readers into record objects, and
' the sync-queue methods let a caller walk pending OfflineSync rows one at a time and mark each
' one complete.
Imports System.Data.SqlClient
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling
Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.Cash
Imports Brinofen.Data
Imports Brinofen.Services.CashManagement
Imports Brinofen.Data.OfflineDataShared
Imports RENVATEC.Utilities

Public Class OfflineServiceShared

    Public Shared Function UpdateOfflineValues(ByVal entityID As Long, _
                                         ByVal offlineValues As OfflineValues, _
                                         Optional ByVal transaction As SqlTransaction = Nothing) As Boolean
        ' Starts at -1 so that a handled exception, which skips the query, still makes the method
        ' return False.
        Dim countOfRecords As Integer = -1
        Try
            With offlineValues
                ' FloatValue is the only field written. It is converted to Double before it goes
                ' to the query.
                countOfRecords = qryRENVATECOffline_UpdateOfflineValues(entityID, _
                                                                             CType(.FloatValue, Double), _
                                                                             transaction)
            End With
            ' The cache entry is dropped after every update that does not throw, even one that
            ' touched no rows, so the next read of the entity comes from the database.
            EntityService.RemoveEntityFromCache(entityID)
        Catch ex As Exception
            ' HandleException returns True when the "Service Policy" asks for a rethrow. Otherwise
            ' the exception is swallowed and the method returns its default. Every Try block in
            ' this class uses the same pattern.
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        ' True only when the query reports at least one affected row.
        Return (countOfRecords > 0)
    End Function

    ''' <summary>
    ''' Saves the details from a cashup, including cash count and updates the cash deposit
    ''' </summary>
    ''' <param name="cashup">The cashup containing all related cashup details</param>
    ''' <param name="transaction">Sql transaction object</param>
    ''' <returns>The resulting cash deposit id which can be used to relate to other movements</returns>
    Public Shared Function ProcessCashUp(ByVal cashup As OfflineCashupRecord, ByVal transaction As SqlTransaction) As Long
        With cashup
            ' The register's cash count is saved first, and the reference id it returns is written
            ' into the cashup detail before that detail is looked up or saved.
            cashup.CashUpDetail.RegisterCountRefID = TransactionCashCountService.SaveCount(.CashCount, .CashCount.Details, transaction)
            ' The starting float count's id becomes a reference only when the update affects at
            ' least one row. With a count of 0, StartingFloatCountRefID keeps the value that came
            ' from the device.
            If TransactionCashCountService.UpdateForOfflineCashup(cashup.StartingFloatCount, transaction) > 0 Then
                cashup.CashUpDetail.StartingFloatCountRefID = cashup.StartingFloatCount.TransactionCashCountID
            End If
            ' The lookup matches on the cashup detail, which decides whether the deposit is
            ' inserted or updated. This is what stops a resent cashup from making a second
            ' deposit.
            Dim existingDeposit As TransactionCashDeposit = TransactionCashDepositService.Lookup(.CashUpDetail, transaction)
            If existingDeposit Is Nothing Then
                ' If there's no matching deposit record, then save it.
                TransactionCashDepositService.InsertAll(.CashUpDetail, transaction)
            Else
                ' There may now be a cash deposit, but belonging to a different banking record. 
                ' So, just update the deposit.
                existingDeposit.UpdateStatus(.CashUpDetail)
                ' The server's deposit id replaces the one sent by the device, so the update and
                ' the returned value both point at the existing row.
                cashup.CashUpDetail.TransactionCashDepositID = existingDeposit.TransactionCashDepositID
                TransactionCashDepositService.UpdateCashDeposit(cashup.CashUpDetail, transaction, New AuditActionOriginator("Offline Cashup Service"))
            End If

        End With
        ' On the insert path the returned id is whatever InsertAll has left in
        ' CashUpDetail.TransactionCashDepositID.
        Return cashup.CashUpDetail.TransactionCashDepositID
    End Function

    ''' <summary>
    ''' The header is optional. Without one, only the banking transactions are inserted, and they
    ''' keep the BankingID they arrived with.
    ''' </summary>
    Public Shared Sub ProcessBanking(ByVal bankingRecord As OfflineBankingRecord, ByVal transaction As SqlTransaction)
        If bankingRecord.BankingHeader IsNot Nothing Then
            ' This runs before the transactions are processed, so the BankingID the header holds
            ' after insertion is the one copied onto each transaction.
            BankingService.InsertBanking(bankingRecord.BankingHeader, transaction)
        End If
        ProcessBankingTransactions(bankingRecord, transaction)
    End Sub

    ''' <summary>
    ''' Each transaction is re-linked to the server's header and cash deposit before it is inserted.
    ''' The inserts happen in the same order as BankingDetail.
    ''' </summary>
    Public Shared Sub ProcessBankingTransactions(ByVal bankingRecord As OfflineBankingRecord, ByVal transaction As SqlTransaction)
        For Each offbankingTran In bankingRecord.BankingDetail
            If bankingRecord.BankingHeader IsNot Nothing Then
                offbankingTran.Transaction.BankingID = bankingRecord.BankingHeader.BankingID
            End If
            If offbankingTran.CashDeposit IsNot Nothing Then
                ' The deposit sent with the transaction is matched against the server copy so that
                ' the server's TransactionCashDepositID is stored instead of the device's.
                Dim lookedUpDeposit As TransactionCashDeposit = TransactionCashDepositService.Lookup(offbankingTran.CashDeposit, transaction)
                If lookedUpDeposit IsNot Nothing Then
                    offbankingTran.Transaction.TransactionCashDepositID = lookedUpDeposit.TransactionCashDepositID
                Else
                    ' When no deposit matches, a warning is logged and the transaction is still
                    ' inserted, keeping whatever deposit id it already carries.
                    MxLogger.LogWarning(MxLogger.LogCategory.Money, MxLogger.EventId.Cash, 2, _
                                         "", Nothing, "Expected to find exisiting TransactionCashDeposit as a TransactionCashDeposit was sent " & _
                                         "with the BankingTransaction. {0} {1}", offbankingTran.Transaction.ToString(), offbankingTran.CashDeposit.ToString())
                End If
            End If
            BankingTransactionService.InsertBankingTransactionComplete(offbankingTran.Transaction, transaction)
        Next
    End Sub

    ''' <summary>
    ''' Updates the banking row first and then its deposit, both inside the caller's transaction.
    ''' </summary>
    Public Shared Sub ProcessCashReconcilliationBanking(ByVal banking As Banking, ByVal deposit As BankingDeposit, ByVal transaction As SqlTransaction)
        BankingService.UpdateForOfflineCashup(banking, transaction)
        BankingDepositService.UpdateForOfflineCashup(deposit, transaction)
    End Sub

    Public Shared Sub ProcessBankingDeposit(ByVal bankingDepositInfo As BankingDeposit, ByVal transaction As SqlTransaction)
        BankingService.InsertBankingDeposit(bankingDepositInfo, transaction)
    End Sub

    ''' <summary>
    ''' Processes a float count
    ''' </summary>
    ''' <param name="floatCountInfo">Float Count</param>
    ''' <param name="transaction">Sql transaction object</param>
    ''' <returns>Returns the newly generated reference id</returns>
    Public Shared Function ProcessFloatCount(ByVal floatCountInfo As OfflineFloatCountRecord, ByVal transaction As SqlTransaction) As Long
        ' The returned reference id identifies the new cash count. It is written into the float
        ' count detail and also returned to the caller.
        Dim referenceId As Long = TransactionCashCountService.SaveCount(floatCountInfo.CashCount, _
                                                                        floatCountInfo.CashCount.Details,
                                                                        transaction)
        If floatCountInfo.FloatCountDetail IsNot Nothing Then
            ' The detail must carry the new cash count reference before it is inserted. Otherwise
            ' it would point at the device's id.
            floatCountInfo.FloatCountDetail.FloatCountRefID = referenceId
            BankingFloatCountService.InsertBankingFloatCount(floatCountInfo.FloatCountDetail, _
                                                             transaction)
        End If

        If floatCountInfo.RegisterConfirmations IsNot Nothing Then
            ' The float count detail is passed even when it is Nothing, because this branch checks
            ' only the confirmations.
            RegisterConfirmationService.SaveMutliple(floatCountInfo.RegisterConfirmations, floatCountInfo.FloatCountDetail, transaction)
        End If


        Return referenceId
    End Function

    ''' <summary>
    ''' Saves the float movement to the database
    ''' </summary>
    ''' <param name="record">The float movement summary and  list of movements</param>
    ''' <param name="newReferenceId">An Id used to when a new reference is created on the server as part of this process. For
    ''' example, when a float count is saved, a new cash count will be saved, therefore creating a new cash count reference id.
    ''' That reference id should be used for all float movements associated with that float count. The returned value of the save
    ''' method should be used in this parameter to 're-map' the reference id before updating the server record.</param>
    ''' <param name="transaction">The database transaction that is being used</param>
    Public Shared Sub ProcessFloatMovement(ByVal record As FloatMovementRecord, ByVal newReferenceId As Nullable(Of Long), ByVal transaction As SqlTransaction)
        ' Without a summary nothing is saved, including any movements, because each movement needs
        ' the summary's id.
        If record.Summary IsNot Nothing Then
            SaveFloatMovementSummary(record.Summary, transaction)
            If record.Movements IsNot Nothing Then
                For Each movement In record.Movements
                    ' When no new reference id is supplied (HasValue is False), each movement
                    ' keeps its own ReferenceID.
                    If newReferenceId.HasValue Then
                        movement.ReferenceID = newReferenceId.Value
                    End If
                    ' The summary has already been saved, so each movement gets the
                    ' FloatMovementSummaryID the summary holds after saving.
                    movement.FloatMovementSummaryID = record.Summary.FloatMovementSummaryID
                    SaveFloatMovement(movement, transaction)
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Replaces the entity's current register float movements with the latest set uploaded from the
    ''' device. Summaries are saved before movements so that movements can be linked to them.
    ''' </summary>
    Public Shared Sub ProcessLatestRegisterMovements(ByVal entityId As Long, ByVal record As RegisterFloatMovementRecord, ByVal transaction As SqlTransaction)
        ' The entity's IsCurrent flags are reset only when there are new movements to take their
        ' place. An empty upload leaves the existing current rows alone.
        If record.Movements.Count > 0 Then
            qryRENVATECRegisterFloatMovement_ResetIsCurrent(entityId, transaction)
        End If

        For Each summary In record.Summary
            SaveRegisterFloatMovementSummary(summary, transaction)
        Next

        For Each movement In record.Movements
            ' Each movement is linked to its summary by float number. A movement whose float
            ' number has no matching summary would fail on the null result here.
            movement.RegisterFloatMovementSummaryID = record.Summary.FindByFloatNumber(movement.FloatNumber).RegisterFloatMovementSummaryID
            SaveRegisterFloatMovement(movement, transaction)
        Next
    End Sub

    ''' <summary>
    ''' Saves one float's register movements under a shared reference id. The summary link for each
    ''' movement is captured before the summaries are saved.
    ''' </summary>
    Public Shared Sub ProcessRegisterMovement(ByVal entityId As Long, ByVal record As RegisterFloatMovementRecord, ByVal newReferenceId As Integer, ByVal transaction As SqlTransaction)
        ' Maps each movement to its summary object while both still carry the device's ids. After
        ' saving, the code reads the summary object held here instead of searching by an id that
        ' may have changed.
        Dim delta As New Dictionary(Of RegisterFloatMovement, RegisterFloatMovementSummary)

        For Each movement In record.Movements
            ' Dictionary.Add throws if the same movement object appears twice in Movements.
            delta.Add(movement, record.Summary.FindById(movement.RegisterFloatMovementSummaryID))
        Next

        For Each summary In record.Summary
            SaveRegisterFloatMovementSummary(summary, transaction)
        Next

        If record.Movements.Count > 0 Then
            ' Only the first movement's FloatNumber is used, so all movements in one call are
            ' treated as belonging to one float. For example, if the first movement is float 3,
            ' only float 3's current rows are reset.
            qryRENVATECRegisterFloatMovement_ResetFloatIsCurrent(entityId, record.Movements(0).FloatNumber, transaction)
        End If

        For Each movement In record.Movements
            ' This reads the summary's id after it was saved, which keeps the movement attached to
            ' the saved summary row.
            movement.RegisterFloatMovementSummaryID = delta(movement).RegisterFloatMovementSummaryID
            ' Every movement in the record takes the same reference id, overwriting the one it
            ' arrived with.
            movement.ReferenceID = newReferenceId
            SaveRegisterFloatMovement(movement, transaction)
        Next
    End Sub

    ''' <summary>
    ''' Upserts by SyncId: if a row with the same SyncId exists it is updated, otherwise a new row
    ''' is inserted. A repeated upload therefore changes the existing row.
    ''' </summary>
    Public Shared Function SaveRegisterFloatMovementSummary(ByVal registerFloatMovementSummary As RegisterFloatMovementSummary, ByVal transaction As SqlTransaction) As Integer
        Dim countOfResults As Integer = -1
        Try
            If GetRegisterFloatMovementSummaryBySyncId(registerFloatMovementSummary.SyncId, transaction) IsNot Nothing Then
                With registerFloatMovementSummary
                    ' Only the insert branch stores its row count. After an update the result
                    ' stays -1.
                    qryRENVATECRegisterFloatMovementSummary_UpdateBySyncId(.SyncId, _
                                                                      .EntityID, .FloatNumber, .TradingDay, _
                                                                      .LastClosingCount, .LastUsed, .OpeningCount, _
                                                                      .Topup, .Skim, .ClosingCount, .RegisterFloatMovementSummaryID, transaction)
                End With

            Else
                With registerFloatMovementSummary
                    ' RegisterFloatMovementSummaryID is passed to the insert along with the field
                    ' values, so the summary's id is available to the movements saved after it.
                    countOfResults = qryRENVATECRegisterFloatMovementSummary_Insert(.EntityID, .FloatNumber, .TradingDay, _
                                                                  .LastClosingCount, .LastUsed, .OpeningCount, _
                                                                  .Topup, .Skim, .ClosingCount, .SyncId, .RegisterFloatMovementSummaryID, transaction)
                End With

            End If
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return countOfResults
    End Function


    ''' <summary>
    ''' Same SyncId upsert as the summary save: an existing row is updated, a new one is inserted.
    ''' Only the insert branch sets the returned count.
    ''' </summary>
    Public Shared Function SaveRegisterFloatMovement(ByVal registerFloatMovement As RegisterFloatMovement, ByVal transaction As SqlTransaction) As Integer
        Dim countOfResults As Integer = -1
        Try
            If GetRegisterFloatMovementBySyncId(registerFloatMovement.SyncId, transaction) IsNot Nothing Then
                With registerFloatMovement
                    ' The update covers every column, including ReferenceID, IsCurrentValue and
                    ' the summary link, so the server row takes all the device's values.
                    qryRENVATECRegisterFloatMovement_UpdateBySyncId(.SyncId, .EntityID, .RegisterFloatMovementTypeID, .StoreTimeStamp,
                                                               .CalendarDay, .FloatNumber, .Amount, .ExpectedAmount, .Variance,
                                                               .RunningTotal, .RunningTotalAllRegisterFloats, .ManagerID, .TeamMemberID, .ReferenceID,
                                                               .IsCurrentValue, .RegisterFloatMovementSummaryID, .RegisterFloatMovementID, transaction)
                End With

            Else
                With registerFloatMovement
                    countOfResults = qryRENVATECRegisterFloatMovement_Insert(.EntityID, .RegisterFloatMovementTypeID, .StoreTimeStamp, .CalendarDay,
                                                                 .FloatNumber, .Amount, .ExpectedAmount, .Variance, .RunningTotal,
                                                                 .RunningTotalAllRegisterFloats, .ManagerID, .TeamMemberID, .ReferenceID,
                                                                 .IsCurrentValue, .RegisterFloatMovementSummaryID, .SyncId, .RegisterFloatMovementID, transaction)
                End With

            End If
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return countOfResults
    End Function


    ''' <summary>
    ''' Upserts a float movement by SyncId. An update returns -1, and an insert returns the query's
    ''' row count.
    ''' </summary>
    Public Shared Function SaveFloatMovement(ByVal floatMovement As FloatMovement, ByVal transaction As SqlTransaction) As Integer
        Dim countOfResults As Integer = -1
        Try
            If GetFloatMovementBySyncId(floatMovement.SyncId, transaction) IsNot Nothing Then
                With floatMovement
                    qryRENVATECFloatMovement_UpdateBySyncId(.SyncId, .EntityID, .FloatMovementTypeID,
                                                       .StoreTimestamp, .Amount, .ExpectedAmount,
                                                       .RunningTotal, .ManagerID, .TeamMemberID,
                                                       .WitnessName, .Variance, .ReferenceID,
                                                       .FloatMovementSummaryID, .FloatMovementDate, .FloatMovementID, transaction)
                End With

            Else
                With floatMovement
                    countOfResults = qryRENVATECFloatMovement_Insert(.EntityID, .FloatMovementTypeID, .StoreTimestamp, .Amount, .ExpectedAmount, .RunningTotal, .ManagerID, .TeamMemberID, .WitnessName, .Variance, .ReferenceID, .FloatMovementSummaryID, .SyncId, .FloatMovementDate, .FloatMovementID, transaction)
                End With

            End If
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return countOfResults
    End Function

    ''' <summary>
    ''' Upserts a float movement summary by SyncId. Both branches return the query's row count, and
    ''' -1 means the exception policy swallowed an error.
    ''' </summary>
    Public Shared Function SaveFloatMovementSummary(ByVal floatMovementSummary As FloatMovementSummary, ByVal transaction As SqlTransaction) As Integer
        Dim countOfResults As Integer = -1
        Try
            If GetFloatMovementSummaryBySyncId(floatMovementSummary.SyncId, transaction) IsNot Nothing Then
                With floatMovementSummary
                    ' The summary's FloatMovementSummaryID is passed on both paths, so the
                    ' movements linked afterwards use the value it holds after this call.
                    countOfResults = qryRENVATECFloatMovementSummary_UpdateBySyncId(.SyncId, .EntityID, .TradingDay, .LastClosing, .TillTopup, .TillSkim,
                                                                               .NotesBanking, .ChangeReceived, .OtherAdjustment, .ExpectedCount, .ActualCount,
                                                                               .FloatMovementSummaryID, transaction)
                End With

            Else
                With floatMovementSummary
                    countOfResults = qryRENVATECFloatMovementSummary_Insert(.EntityID, .TradingDay, .LastClosing, .TillTopup, .TillSkim,
                                                                       .NotesBanking, .ChangeReceived, .OtherAdjustment,
                                                                       .ExpectedCount, .ActualCount, .SyncId, .FloatMovementSummaryID, transaction)
                End With

            End If
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return countOfResults
    End Function



    ''' <summary>
    ''' Returns Nothing when no row has the SyncId, and the save methods take that as the cue to
    ''' insert. Only the first row is read.
    ''' </summary>
    Private Shared Function GetFloatMovementBySyncId(ByVal syncId As Guid, ByVal transaction As SqlTransaction) As FloatMovement
        Dim floatMovement As FloatMovement = Nothing
        Try
            Using reader = qryRENVATECFloatMovement_SelectBySyncId_Reader(syncId, transaction)
                If reader.Read Then
                    floatMovement = New FloatMovement(reader)
                End If
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return floatMovement
    End Function


    ''' <summary>
    ''' Returns the float movement summary by sync id
    ''' </summary>
    Private Shared Function GetFloatMovementSummaryBySyncId(ByVal syncId As Guid, ByVal transaction As SqlTransaction) As FloatMovementSummary
        Dim summary As FloatMovementSummary = Nothing
        Try
            Using reader = qryRENVATECFloatMovementSummary_SelectBySyncId_Reader(syncId, transaction)
                If reader.Read Then
                    Dim includeOver As Boolean = True
                    ' The True flag is passed to the summary constructor here and in the download
                    ' path, so both readers load the summary the same way.
                    summary = New FloatMovementSummary(reader, includeOver)
                End If

            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw

        End Try
        Return summary
    End Function

    ''' <summary>
    ''' Returns Nothing when the SyncId is unknown, which makes SaveRegisterFloatMovement insert
    ''' instead of update.
    ''' </summary>
    Private Shared Function GetRegisterFloatMovementBySyncId(ByVal syncId As Guid, ByVal transaction As SqlTransaction) As RegisterFloatMovement
        Dim movement As RegisterFloatMovement = Nothing
        Try
            Using reader = qryRENVATECRegisterFloatMovement_SelectBySyncId_Reader(syncId, transaction)
                If reader.Read Then
                    Dim includeLinkedObjectData As Boolean = True
                    movement = New RegisterFloatMovement(reader, includeLinkedObjectData)
                End If
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return movement
    End Function

    ''' <summary>
    ''' Returns Nothing when the SyncId is unknown, which makes SaveRegisterFloatMovementSummary
    ''' insert instead of update.
    ''' </summary>
    Private Shared Function GetRegisterFloatMovementSummaryBySyncId(ByVal syncId As Guid, ByVal transaction As SqlTransaction) As RegisterFloatMovementSummary
        Dim summary As RegisterFloatMovementSummary = Nothing
        Try
            Using reader = qryRENVATECRegisterFloatMovementSummary_SelectBySyncId_Reader(syncId, transaction)
                If reader.Read Then
                    Dim includeLinkedObjectData As Boolean = True
                    summary = New RegisterFloatMovementSummary(reader, includeLinkedObjectData)
                End If
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return summary
    End Function

    ''' <summary>
    ''' Returns Nothing when the entity has no offline values row or when a handled exception
    ''' occurs. Only the first row is used.
    ''' </summary>
    Public Shared Function GetOfflineValues(ByVal entityID As Long) As OfflineValues
        Dim offlineRecord As OfflineValues = Nothing
        Try
            Using reader = qryRENVATECOffline_GetOfflineValues_Reader(entityID)
                If reader.Read Then
                    offlineRecord = New OfflineValues(reader)
                End If
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return offlineRecord
    End Function

    ''' <summary>
    ''' Builds a cashup from its deposit row and then loads both cash counts by the reference ids
    ''' stored on that row. The detail must be read first.
    ''' </summary>
    Public Shared Function GetCashUp(ByVal cashupId As Long) As OfflineCashupRecord
        Dim record As New OfflineCashupRecord()
        record.CashUpDetail = GetOfflineCashupDetail(cashupId)
        record.CashCount = GetOfflineCashCount(record.CashUpDetail.RegisterCountRefID)
        record.StartingFloatCount = GetOfflineCashCount(record.CashUpDetail.StartingFloatCountRefID)
        Return record
    End Function

    ' <summary>
    ' Gets the float count and cash count
    ' </summary>
    ' <param name="floatCountId">The float count ID.</param>
    ' <param name="withDetails">if the bankingfloatcount table should be queried. For offline reasons this is not required on download. 
    ' If the device is changed, then this has to be pulled down to initiate the float.</param>
    Public Shared Function GetFloatCount(ByVal floatCountId As Long, ByVal withDetails As Boolean) As OfflineFloatCountRecord
        Dim record As New OfflineFloatCountRecord()
        ' With details, floatCountId is a banking float count id and the cash count is found
        ' through its FloatCountRefID. Without details, the same number is used directly as the
        ' cash count id.
        If withDetails Then
            record.FloatCountDetail = GetOfflineBankingFloatCount(floatCountId)
            record.RegisterConfirmations = RegisterConfirmationService.ListByBankingFloatCountId(floatCountId)
            record.CashCount = GetOfflineCashCount(record.FloatCountDetail.FloatCountRefID)
        Else
            record.FloatCountDetail = Nothing
            record.CashCount = GetOfflineCashCount(floatCountId)
        End If
        Return record
    End Function

    ''' <summary>
    ''' The reader returns two result sets: the banking header, then its transactions. If the first
    ''' set is empty, BankingHeader stays unset and the transactions are still read.
    ''' </summary>
    Public Shared Function GetOfflineBanking(ByVal bankingID As Long) As OfflineBankingRecord
        Dim offlineBankingRecord As New OfflineBankingRecord()
        Try
            Using reader = qryRENVATECOffline_GetBanking_Reader(bankingID)
                If reader.Read Then
                    offlineBankingRecord.BankingHeader = New Banking(reader, False)
                End If
                ' Moves to the transaction rows. This is needed even when no header row was read.
                reader.NextResult()
                offlineBankingRecord.BankingDetail = GetOfflineBankingDetail(reader)
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return offlineBankingRecord
    End Function

    ''' <summary>
    ''' Reads every remaining row of the current result set. Each transaction is paired with its
    ''' cash deposit when it has one.
    ''' </summary>
    Private Shared Function GetOfflineBankingDetail(ByVal reader As IDataReader) As OfflineBankingTransactionRecordList
        Dim list As New OfflineBankingTransactionRecordList()
        While reader.Read
            Dim bankingTran As New BankingTransaction(reader, False)
            Dim cashDeposit As TransactionCashDeposit = Nothing
            ' Long.MinValue marks a transaction with no linked deposit. Those are added with a
            ' Nothing deposit.
            If bankingTran.TransactionCashDepositID <> Long.MinValue Then
                ' Each deposit is fetched with a separate call and no transaction, so one lookup
                ' runs for every transaction that has a deposit.
                cashDeposit = TransactionCashDepositService.GetDepositById(bankingTran.TransactionCashDepositID, Nothing)
            End If
            list.Add(New OfflineBankingTransactionRecord(bankingTran, cashDeposit))
        End While
        Return list
    End Function

    ''' <summary>
    ''' Banking found through a float count has no header and no deposits, so when it is uploaded
    ''' again ProcessBankingTransactions skips both the header link and the deposit lookup.
    ''' </summary>
    Public Shared Function GetOfflineBankingByFloatCount(ByVal bankingFloatCountID As Long) As OfflineBankingRecord
        Dim offlineBankingRecord As New OfflineBankingRecord
        offlineBankingRecord.BankingHeader = Nothing
        offlineBankingRecord.BankingDetail = New OfflineBankingTransactionRecordList()
        For Each bankingTran In GetOfflineBankingTransactionsByFloatCount(bankingFloatCountID)
            offlineBankingRecord.BankingDetail.Add(New OfflineBankingTransactionRecord(bankingTran, Nothing))
        Next

        Return offlineBankingRecord
    End Function

    Public Shared Function GetOfflineBankingDeposit(ByVal bankingID As Long) As BankingDeposit
        ' Starts as an empty object, so a missing row returns a blank BankingDeposit instead of
        ' Nothing.
        Dim bankingDeposit As New BankingDeposit
        Try
            Using reader = qryRENVATECOffline_GetBankingDeposits_Reader(bankingID)
                If reader.Read Then
                    bankingDeposit = New BankingDeposit(reader)
                End If
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return bankingDeposit
    End Function

    Public Shared Function GetOfflineCashCount(ByVal cashCountID As Long) As CashCount
        ' A missing header row leaves a blank CashCount. Its Details are still filled from the
        ' second result set.
        Dim cashCount As New CashCount
        Try
            Using reader = qryRENVATECOffline_GetCashCounts_Reader(cashCountID)
                If reader.Read Then
                    cashCount = New CashCount(reader, False)
                End If
                ' The second result set holds the count's detail lines. These are loaded whether
                ' or not the first set had a row.
                reader.NextResult()
                cashCount.Details = New CashCountDetailList(reader, True)

            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return cashCount
    End Function

    Public Shared Function GetOfflineCashupDetail(ByVal cashupId As Long) As TransactionCashDeposit
        ' Returns a blank TransactionCashDeposit instead of Nothing when no row matches. GetCashUp
        ' then reads its ref id properties as they stand.
        Dim offlineCashupRecord As New TransactionCashDeposit
        Try
            Using reader = qryRENVATECOffline_GetTransactionCashDeposits_Reader(cashupId)
                If reader.Read Then
                    offlineCashupRecord = New TransactionCashDeposit(reader)
                End If
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return offlineCashupRecord
    End Function

    Public Shared Function GetOfflineBankingFloatCount(ByVal floatCountID As Long) As FloatCount
        ' Runs without a transaction, for download callers that are not part of a save.
        Return GetOfflineBankingFloatCount(floatCountID, Nothing)

    End Function

    Public Shared Function GetOfflineBankingFloatCount(ByVal floatCountID As Long, ByVal transaction As SqlTransaction) As FloatCount
        ' Unlike the other single-row getters, this returns Nothing when no row matches.
        Dim floatCount As FloatCount = Nothing
        Try
            Using reader = qryRENVATECOffline_GetBankingFloatCount_Reader(floatCountID, transaction)
                If reader.Read Then
                    floatCount = New FloatCount(reader, True)
                End If
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return floatCount
    End Function

    Public Shared Function GetOfflineBankingTransactionsByFloatCount(ByVal bankingFloatCountID As Long) As BankingTransactionList
        Dim bankingTranList As BankingTransactionList = Nothing
        Try
            Using reader = qryRENVATECOffline_GetBankingTransactionsByFloatCount_Reader(bankingFloatCountID)
                ' The list constructor reads the whole reader. If an exception is swallowed, the
                ' method returns Nothing.
                bankingTranList = New BankingTransactionList(reader)
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return bankingTranList
    End Function

    ''' <summary>
    ''' Gets float movements and their summary for one cash count id. The latest-record variant
    ''' below shares the same reader layout.
    ''' </summary>
    Public Shared Function GetOfflineFloatRecord(ByVal transactionCashCountId As Long) As FloatMovementRecord
        Dim floatMovementRecord As FloatMovementRecord = Nothing
        Try
            Using reader = qryRENVATECOffline_GetFloatMovements_Reader(transactionCashCountId)
                floatMovementRecord = ReadOfflineFloatRecord(reader)
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return floatMovementRecord
    End Function

    Public Shared Function GetLatestOfflineFloatRecord(ByVal entityId As Long) As FloatMovementRecord
        Dim floatMovementRecord As FloatMovementRecord = Nothing
        Try
            Using reader = qryRENVATECOffline_GetLatestFloatMovements_Reader(entityId)
                floatMovementRecord = ReadOfflineFloatRecord(reader)
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return floatMovementRecord
    End Function

    ''' <summary>
    ''' Expects movement rows first and an optional summary result set second. A Nothing reader
    ''' gives Nothing instead of an empty record.
    ''' </summary>
    Private Shared Function ReadOfflineFloatRecord(ByVal reader As IDataReader) As FloatMovementRecord
        Dim record As FloatMovementRecord = Nothing
        If reader Is Nothing Then
            Return Nothing
        End If

        record = New FloatMovementRecord()
        ' The list always exists, even when the first result set is empty, so callers can iterate
        ' without a null check. Summary may still be Nothing.
        record.Movements = New FloatMovementList()

        While reader.Read()
            record.Movements.Add(New FloatMovement(reader, False))
        End While

        ' Only the first row of the second result set becomes the summary. A missing set or an
        ' empty set leaves Summary as Nothing.
        If reader.NextResult Then
            If reader.Read Then
                Dim includeOverUnder As Boolean = True
                record.Summary = New FloatMovementSummary(reader, includeOverUnder)
            End If
        End If
        Return record
    End Function

    Public Shared Function GetLatestOfflineRegisterFloatRecord(ByVal entityId As Long) As RegisterFloatMovementRecord
        Dim record As RegisterFloatMovementRecord = Nothing
        Try
            Using reader = qryRENVATECOffline_GetLatestRegisterFloatMovements_Reader(entityId)
                record = ReadOfflineRegisterFloatMovementRecord(reader)
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return record
    End Function

    ''' <summary>
    ''' A null movementType is passed straight to the query together with the entity and reference
    ''' id.
    ''' </summary>
    Public Shared Function GetOfflineRegisterFloatMovement(ByVal entityId As Long, ByVal movementType As RegisterFloatMovementType?, ByVal referenceID As Integer) As RegisterFloatMovementRecord
        Dim record As RegisterFloatMovementRecord = Nothing
        Try
            Using reader = qryRENVATECOffline_GetRegisterFloatMovements_Reader(entityId, movementType, referenceID)
                record = ReadOfflineRegisterFloatMovementRecord(reader)
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return record
    End Function

    ''' <summary>
    ''' Movements come from the first result set and the summary list from the second. Summary stays
    ''' Nothing when there is no second set, and the Process methods above need it to be present.
    ''' </summary>
    Private Shared Function ReadOfflineRegisterFloatMovementRecord(ByVal reader As IDataReader) As RegisterFloatMovementRecord
        Dim record As RegisterFloatMovementRecord = Nothing
        If reader Is Nothing Then
            Return Nothing
        End If

        record = New RegisterFloatMovementRecord()
        record.Movements = New RegisterFloatMovementList()

        While reader.Read()
            record.Movements.Add(New RegisterFloatMovement(reader, False))
        End While

        If reader.NextResult Then
            record.Summary = New RegisterFloatMovementSummaryList(reader)
        End If

        Return record
    End Function

    ''' <summary>
    ''' Returns the next pending sync record after searchFromSyncId. The -1 default starts the
    ''' search without a previous id. The ByRef id is moved to the record found, so calling again
    ''' with the same variable walks the queue.
    ''' </summary>
    Public Shared Function GetNextRecordToSync(ByVal entityId As Long, Optional ByRef searchFromSyncId As Long = -1) As OfflineSync
        Dim syncRecord As OfflineSync = Nothing
        Try
            Using reader = qryRENVATECOfflineSync_GetNext_Reader(entityId, searchFromSyncId)
                If reader.Read Then
                    syncRecord = New OfflineSync(reader, True)
                    ' SyncType from the row is parsed into the OfflineSyncType enum. A value that
                    ' matches no enum member makes Enum.Parse throw, and the exception policy then
                    ' handles it.
                    syncRecord.SynchronisationType = [Enum].Parse(GetType(OfflineSyncType), syncRecord.SyncType)
                    ' The id is updated only when a record is found. At the end of the queue the
                    ' caller's id is left as it was and Nothing is returned.
                    searchFromSyncId = syncRecord.OfflineSyncId
                End If
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return syncRecord
    End Function

    ''' <summary>
    ''' Returns 0 both when nothing is ready and when the exception policy swallows an error.
    ''' </summary>
    Public Shared Function GetNumberOfOfflineSyncsReady(ByVal entityId As Long) As Integer
        Dim count As Integer = 0
        Try
            count = qryRENVATECOfflineSync_GetNumberReady_Scalar(entityId)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return count
    End Function

    Public Shared Function SetSyncRecordComplete(ByVal offlineSync As OfflineSync) As Integer
        ' Delegates by the record's OfflineSyncId, so both overloads update the same row.
        Return SetSyncRecordComplete(offlineSync.OfflineSyncId)
    End Function

    ''' <summary>
    ''' Returns the number of rows marked complete, or -1 if an error was swallowed.
    ''' </summary>
    Public Shared Function SetSyncRecordComplete(ByVal offlineSyncId As Integer) As Integer
        Dim countOfRecordsUpdated As Integer = -1
        Try
            countOfRecordsUpdated = qryRENVATECOfflineSync_SetComplete(offlineSyncId)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return countOfRecordsUpdated
    End Function

    ''' <summary>
    ''' The transaction is optional, so the token can be written with or without the other changes
    ''' of the same request.
    ''' </summary>
    Public Shared Function InsertSyncToken(ByVal syncToken As String, ByVal responseCount As Integer, Optional ByVal transaction As SqlTransaction = Nothing) As Integer
        Dim countOfRows As Integer = -1
        Try
            countOfRows = qryRENVATECSyncToken_Insert(syncToken, responseCount, transaction)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return countOfRows
    End Function

    ''' <summary>
    ''' Any nonzero result counts as existing. If an exception is swallowed, count stays 0 and the
    ''' method returns False.
    ''' </summary>
    Public Shared Function DoesSyncTokenExist(ByVal syncToken As String) As Boolean
        Dim count As Integer
        Try
            count = qryRENVATECSyncToken_CheckExists_Scalar(syncToken)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return (count <> 0)
    End Function

End Class
