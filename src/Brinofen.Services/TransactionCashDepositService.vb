Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.CashManagement
Imports Brinofen.Data
Imports Brinofen.Common
Imports MMS.Utilities

''' <summary>
''' Cash deposits (cashier, shift and store close) on the TransactionCashDeposit table.
''' </summary>
Public Class TransactionCashDepositService

    ''' <summary>
    ''' InsertShift passes the integer value of this enum to the database and writes its member name
    ''' into the audit message. Renumbering a member changes what stored rows mean, and renaming one
    ''' changes the audit text.
    ''' </summary>
    Public Enum CashDepositType
        CashierClose = 1
        ShiftClose = 2
        StoreClose = 3
    End Enum

    ''' <summary>
    ''' UpdateCashDeposit uses this to read the stored copy before overwriting it. Only the first
    ''' row is read; Nothing when the id is unknown.
    ''' </summary>
    Public Shared Function GetDepositById(ByVal transactionCashDepositId As Long, ByVal transaction As SqlTransaction) As TransactionCashDeposit
        Using reader As IDataReader = TransactionCashDepositData.qryMMSTransactionCashDeposit_SelectByID_Reader(transactionCashDepositId, transaction)
            Return If(reader.Read(), New TransactionCashDeposit(reader), Nothing)
        End Using
    End Function

    ''' <summary>
    ''' Nothing or DBNull from the scalar becomes 0. CreateCashDeposit and CreateShiftCloseDeposit
    ''' treat any value of 0 or less as "no deposit for this shift yet".
    ''' </summary>
    Public Shared Function GetDepositIdByEntityIdPosShiftId(ByVal entityId As Long, ByVal mxShiftId As Long, Optional ByVal transaction As SqlTransaction = Nothing) As Long
        Dim id = TransactionCashDepositData.qryMMSTransactionCashDeposit_GetIDByEntityIDMxShiftID_Scalar(entityId, mxShiftId, transaction)
        Return If(id Is Nothing OrElse IsDBNull(id), 0, CLng(id))
    End Function

    ''' <summary>
    ''' Only the first matching row is read; Nothing when no deposit exists for that clerk, day and
    ''' shift.
    ''' </summary>
    Public Shared Function GetByEntityDateCashierShift(ByVal entityId As Long, ByVal businessDay As Date, ByVal clerkIdName As String, ByVal shiftNumber As Long, Optional ByVal transaction As SqlTransaction = Nothing) As TransactionCashDeposit
        Using reader As IDataReader = TransactionCashDepositData.qryMMSTransactionCashDeposit_SelectByEntityDateCashierShift_Reader(entityId, businessDay, clerkIdName, shiftNumber, transaction)
            Return If(reader.Read(), New TransactionCashDeposit(reader), Nothing)
        End Using
    End Function

    ''' <summary>
    ''' Here the deposit type is passed as a string, unlike the CashDepositType enum used by
    ''' InsertShift. Only the first row is read.
    ''' </summary>
    Public Shared Function LookupByOperatorDateTime(ByVal entityId As Long, ByVal cashDepositDate As Date, ByVal type As String, ByVal operatorId As Integer, ByVal shiftNumber As Long, ByVal transaction As SqlTransaction) As TransactionCashDeposit
        Using reader As IDataReader = TransactionCashDepositData.qryMMSTransactionCashDeposit_SelectByOperatorDateTime_Reader(entityId, cashDepositDate, type, operatorId, shiftNumber, transaction)
            Return If(reader.Read(), New TransactionCashDeposit(reader), Nothing)
        End Using
    End Function

    ''' <summary>The stored deposit of the same entity, clerk and period as the given one (an offline copy), or Nothing.</summary>
    Public Shared Function Lookup(ByVal deposit As TransactionCashDeposit, ByVal transaction As SqlTransaction) As TransactionCashDeposit
        ' The match uses the given deposit's entity, clerk name, start date, end date and register
        ' number, not its id, so deposit must not be Nothing.
        Using reader As IDataReader = TransactionCashDepositData.qryMMSTransactionCashDeposit_Lookup_Reader(deposit.EntityID, deposit.ClerkName, deposit.StartDate, deposit.EndDate, deposit.RegisterNumber, transaction)
            Return If(reader.Read(), New TransactionCashDeposit(reader), Nothing)
        End Using
    End Function

    ''' <summary>
    ''' Rows are copied into a list before the reader is disposed, so the caller can enumerate after
    ''' the connection closes. When there are no rows the result is an empty list, never Nothing.
    ''' </summary>
    Public Shared Function ListByEntityIDDateClerkName(ByVal entityId As Long, ByVal cashDepositDate As Date, ByVal clerkName As String, ByVal clerkId As Integer) As IEnumerable(Of TransactionCashDeposit)
        Dim deposits As New List(Of TransactionCashDeposit)
        Using reader As IDataReader = TransactionCashDepositData.qryMMSTransactionCashDeposit_ListByEntityIDDateClerkName_Reader(entityId, cashDepositDate, clerkName, clerkId)
            While reader.Read()
                deposits.Add(New TransactionCashDeposit(reader))
            End While
        End Using
        Return deposits
    End Function

    ''' <summary>The day's deposits summed by deposit type; with electronic stock the summary takes the stock figures too.</summary>
    Public Shared Function ListByEntityIDTradingDayUsingType(ByVal entityId As Long, ByVal closeDate As Date, ByVal isElectronicStock As Boolean) As IList(Of TransactionCashDepositSummary)
        ' A new list is filled from the mapped rows while the reader is open and is then returned
        ' to the caller.
        Dim summaries As New List(Of TransactionCashDepositSummary)
        Using reader As IDataReader = TransactionCashDepositData.qryMMSTransactionCashDeposit_ListByEntityIDTradingDayUsingType_Reader(entityId, closeDate, isElectronicStock)
            summaries.AddRange(Data.RepositoryMapper.ReadList(Of List(Of TransactionCashDepositSummary))(reader))
        End Using
        Return summaries
    End Function

    ''' <summary>Inserts the deposit with its counts and amounts and writes the new id onto it.</summary>
    Public Shared Sub InsertAll(ByVal deposit As TransactionCashDeposit, ByVal transaction As SqlTransaction)
        ' The new id is stored on the deposit before auditing, so the audit message carries it.
        ' CLng throws if the insert yields no id.
        deposit.TransactionCashDepositID = CLng(TransactionCashDepositData.qryMMSTransactionCashDeposit_InsertAll_Scalar(deposit, transaction))
        ' This is audited with no originator and no detail lines, and always, unlike InsertShift,
        ' which audits only when asked to.
        AuditService.AuditCashDepositAction(AuditItem.AuditEvent.CashierMgmt_TransactionCashDeposit_Create, String.Format("Cash deposit created (transaction cash deposit id: {0})", deposit.TransactionCashDepositID), Nothing, deposit.EntityID, Nothing)
    End Sub

    ''' <summary>
    ''' Inserts a deposit row for a cashier, shift or store close and returns its id (0 or less when
    ''' nothing was inserted).
    ''' </summary>
    Public Shared Function InsertShift(ByVal entityId As Long, ByVal entityTypeId As Long, ByVal ownerEntityId As Long, ByVal fiscalYear As String, ByVal periodStartDate As Date, ByVal periodEndDate As Date, ByVal periodNo As Integer, ByVal businessDay As Date,
                                       ByVal clerkId As Long, ByVal clerkName As String, ByVal type As CashDepositType, ByVal registerId As Integer, ByVal startDate As Date, ByVal endDate As Date,
                                       ByVal clerkIdName As String, ByVal mxShiftId As Long, ByVal shiftNumber As Long, Optional ByVal transaction As SqlTransaction = Nothing, Optional ByVal audit As Boolean = True) As Long
        ' CInt(type) sends the enum's number. For example, ShiftClose is sent as 2.
        Dim id = TransactionCashDepositData.qryMMSTransactionCashDeposit_InsertShift_Scalar(entityId, entityTypeId, ownerEntityId, fiscalYear, periodStartDate, periodEndDate, periodNo, businessDay,
                                                                                             clerkId, clerkName, CInt(type), registerId, startDate, endDate, clerkIdName, mxShiftId, shiftNumber, transaction)
        ' Nothing or DBNull becomes 0, which callers read as "no row inserted".
        Dim newId = If(id Is Nothing OrElse IsDBNull(id), 0L, CLng(id))
        ' The audit entry is written only when audit is set and a row was made. String.Format
        ' prints the enum's name, so a ShiftClose insert with id 42 logs "ShiftClose deposit
        ' created (transaction cash deposit id: 42, clerk: …)".
        If audit AndAlso newId > 0 Then
            AuditService.AuditCashDepositAction(AuditItem.AuditEvent.CashierMgmt_TransactionCashDeposit_Create, String.Format("{0} deposit created (transaction cash deposit id: {1}, clerk: {2})", type, newId, clerkIdName), Nothing, entityId, Nothing)
        End If
        Return newId
    End Function

    ''' <summary>
    ''' Saves the deposit. With an originator the changes against the stored row (and the old
    ''' count lists, when given) are audited. Returns the rows updated.
    ''' </summary>
    Public Shared Function UpdateCashDeposit(ByVal deposit As TransactionCashDeposit, ByVal transaction As SqlTransaction, Optional ByVal actionOriginator As Interfaces.IAuditActionOriginator = Nothing,
                                             Optional ByVal oldCashCountDetails As CashCountDetailList = Nothing, Optional ByVal oldFloatCountDetails As CashCountDetailList = Nothing,
                                             Optional ByVal oldControlInfos As TransactionControlInfoList = Nothing) As Integer
        ' The stored copy is read before the update, because afterwards the row would already hold
        ' the new values and no change could be found. Without an originator nothing is read and
        ' nothing is audited.
        Dim oldDeposit = If(actionOriginator Is Nothing, Nothing, GetDepositById(deposit.TransactionCashDepositID, transaction))
        Dim result = TransactionCashDepositData.qryMMSTransactionCashDeposit_Update(deposit, transaction)
        ' Auditing happens only when the update reported at least one row and the old copy was
        ' found.
        If result <> 0 AndAlso oldDeposit IsNot Nothing Then
            Dim details = AuditService.GenerateAuditCashDepositDetailsForUpdate(deposit.TransactionCashDepositID, oldDeposit, deposit, oldCashCountDetails, oldFloatCountDetails, oldControlInfos)
            ' When nothing differs, no audit entry is written.
            If details.Count > 0 Then
                AuditService.AuditCashDepositAction(AuditItem.AuditEvent.CashierMgmt_TransactionCashDeposit_Update_CashDetails, String.Format("Cash deposit updated (transaction cash deposit id: {0})", deposit.TransactionCashDepositID), actionOriginator, deposit.EntityID, details)
            End If
        End If
        Return result
    End Function

    Public Shared Function UpdateByCashier(ByVal cashDepositId As Long, ByVal entityId As Long, ByVal openDate As Date, ByVal closeDate As Date, ByVal clerkName As String, ByVal clerkId As Integer, Optional ByVal transaction As SqlTransaction = Nothing) As Integer
        ' Passes the values straight to the update procedure and returns its result.
        Return TransactionCashDepositData.qryMMSTransactionCashDeposit_UpdateByCashier(cashDepositId, entityId, openDate, closeDate, clerkName, clerkId, transaction)
    End Function

    ''' <summary>Fills the deposit's totals from the cashier's POS financials of the shift (or the day when not by shift).</summary>
    Public Shared Function UpdateByCashierFinancial(ByVal cashDepositId As Long, ByVal entityId As Long, ByVal openDate As Date, ByVal closeDate As Date, ByVal clerkIdName As String, ByVal clerkId As Integer, ByVal businessDay As Date, ByVal shiftNumber As Long, ByVal byShift As Boolean, Optional ByVal transaction As SqlTransaction = Nothing) As Integer
        ' byShift chooses whether the procedure takes the cashier's financials for shiftNumber or
        ' for the whole businessDay.
        Return TransactionCashDepositData.qryMMSTransactionCashDeposit_UpdateByCashierFinancial(cashDepositId, entityId, openDate, closeDate, clerkIdName, clerkId, businessDay, shiftNumber, byShift, transaction)
    End Function

    ''' <summary>As UpdateByCashierFinancial for Radiant polls; service charges count as tips only when considerServiceCharge.</summary>
    Public Shared Function UpdateByCashierFinancialRadiant(ByVal cashDepositId As Long, ByVal entityId As Long, ByVal openDate As Date, ByVal closeDate As Date, ByVal businessDay As Date, ByVal clerkName As String, ByVal clerkId As Integer, ByVal shiftNumber As Long, ByVal considerServiceCharge As Boolean, Optional ByVal transaction As SqlTransaction = Nothing) As Integer
        ' The Radiant variant also receives considerServiceCharge, which decides whether service
        ' charges count as tips.
        Return TransactionCashDepositData.qryMMSTransactionCashDeposit_UpdateByCashierFinancialRadiant(cashDepositId, entityId, openDate, closeDate, businessDay, clerkName, clerkId, shiftNumber, considerServiceCharge, transaction)
    End Function

    Public Shared Function UpdateFromTransactionSummaryByRegister(ByVal entityId As Long, ByVal fiscalYear As String, ByVal openDate As Date, ByVal closeDate As Date, ByVal registerId As Integer, ByVal cashDepositId As Long) As Integer
        ' This signature has no transaction parameter, so the data call receives none. That
        ' includes the call from CreateShiftCloseDeposit.
        Return TransactionCashDepositData.qryMMSTransactionCashDeposit_UpdateFromTransactionSummaryByRegister(entityId, fiscalYear, openDate, closeDate, registerId, cashDepositId)
    End Function

    Public Shared Function DeleteCashDeposit(ByVal cashDepositId As Long) As Integer
        ' Unlike insert and update, deleting writes no audit entry.
        Return TransactionCashDepositData.qryMMSTransactionCashDeposit_Delete(cashDepositId)
    End Function

    Public Shared Function GetLastClosingFloatByRegister(ByVal entityId As Long, ByVal registerNumber As Integer) As Decimal
        ' Nothing or DBNull becomes 0D, so a register with no earlier deposit reports a zero
        ' closing float.
        Dim value = TransactionCashDepositData.qryMMSTransactionCashDeposit_GetLastClosingFloatByRegister_Scalar(entityId, registerNumber)
        Return If(value Is Nothing OrElse IsDBNull(value), 0D, CDec(value))
    End Function

    ''' <summary>Creates (or with recalculateExistingShift refreshes) the cashier close deposit of a POS shift and returns its id.</summary>
    Public Shared Function CreateCashDeposit(ByVal mxShiftId As Long, ByVal entityId As Long, ByVal entityTypeId As Long, ByVal ownerEntityId As Long, ByVal periodStartDate As Date, ByVal periodEndDate As Date, ByVal periodNo As Integer, ByVal fiscalYear As String,
                                             ByVal clerkIdName As String, ByVal clerkId As Integer, ByVal shiftNumber As Long, Optional ByVal recalculateExistingShift As Boolean = False, Optional ByVal transaction As SqlTransaction = Nothing) As Long
        ' GetShift throws before anything is written when the shift is missing or belongs to
        ' another entity.
        Dim shift = GetShift(mxShiftId, entityId, transaction)
        Dim depositId = GetDepositIdByEntityIdPosShiftId(entityId, mxShiftId, transaction)
        ' A new cashier close row takes its business day, clerk and open and close times from the
        ' shift. Its register is 0.
        If depositId <= 0 Then
            depositId = InsertShift(entityId, entityTypeId, ownerEntityId, fiscalYear, periodStartDate, periodEndDate, periodNo, shift.BusinessDay, shift.ClerkID, shift.ClerkName,
                                    CashDepositType.CashierClose, 0, shift.ShiftOpen, shift.ShiftClose, clerkIdName, mxShiftId, shiftNumber, transaction)
        ElseIf Not recalculateExistingShift Then
            ' An existing deposit is returned unchanged unless recalculateExistingShift is set.
            Return depositId
        End If
        ' This runs for a newly inserted deposit and for a recalculated existing one, using the
        ' caller's clerkIdName and clerkId rather than the shift's. Case by case: no deposit gives
        ' insert then update; an existing deposit without recalculation returns early; an existing
        ' deposit with recalculation gives update only.
        UpdateByCashier(depositId, entityId, shift.ShiftOpen, shift.ShiftClose, clerkIdName, clerkId, transaction)
        Return depositId
    End Function

    ''' <summary>Creates (or refreshes) the register's shift close deposit; depositId receives its id.</summary>
    Public Shared Function CreateShiftCloseDeposit(ByVal mxShiftId As Long, ByVal entityId As Long, ByVal entityTypeId As Long, ByVal ownerEntityId As Long, ByVal startDate As Date, ByVal endDate As Date, ByVal periodNo As Integer, ByVal fiscalYear As String,
                                                   ByVal registerId As Integer, ByVal clerkId As Integer, ByVal clerkName As String, ByVal shiftClose As Date, ByVal clerkIdName As String, ByVal shiftNumber As Long,
                                                   ByVal recalculateExistingShift As Boolean, ByVal transaction As SqlTransaction, ByRef depositId As Long) As Boolean
        ' GetShift throws before any lookup or insert when the shift does not match the entity.
        Dim shift = GetShift(mxShiftId, entityId, transaction)
        ' depositId is set before branching, so the caller receives the existing id even when the
        ' method returns early.
        depositId = GetDepositIdByEntityIdPosShiftId(entityId, mxShiftId, transaction)
        If depositId <= 0 Then
            depositId = InsertShift(entityId, entityTypeId, ownerEntityId, fiscalYear, startDate, endDate, periodNo, shift.BusinessDay, clerkId, clerkName,
                                    CashDepositType.ShiftClose, registerId, shift.ShiftOpen, shiftClose, clerkIdName, mxShiftId, shiftNumber, transaction)
            ' A failed insert returns False, leaving depositId at 0 or less.
            If depositId <= 0 Then Return False
        ElseIf Not recalculateExistingShift Then
            ' An existing deposit counts as success without recalculation.
            Return True
        End If
        ' The totals cover the shift's open time through the caller's shiftClose. The result is
        ' True only when the summary update reported changed rows.
        Return UpdateFromTransactionSummaryByRegister(entityId, fiscalYear, shift.ShiftOpen, shiftClose, registerId, depositId) <> 0
    End Function

    ''' <summary>Creates the store close deposit of a business day; depositId receives its id.</summary>
    Public Shared Function CreateStoreCloseDeposit(ByVal entityId As Long, ByVal entityTypeId As Long, ByVal ownerEntityId As Long, ByVal periodStartDate As Date, ByVal periodEndDate As Date, ByVal periodNo As Integer, ByVal fiscalYear As String,
                                                   ByVal closeDate As Date, ByRef depositId As Long, Optional ByVal transaction As SqlTransaction = Nothing) As Boolean
        ' Each call inserts a new row, with no check for an existing store close deposit. The
        ' clerk and shift values are 0 and the names empty. The period runs from midnight of
        ' closeDate to one tick before the next midnight: a close at 15:30 gives 00:00 through
        ' 23:59:59.9999999 of that day.
        depositId = InsertShift(entityId, entityTypeId, ownerEntityId, fiscalYear, periodStartDate, periodEndDate, periodNo, closeDate.Date, 0, String.Empty,
                                CashDepositType.StoreClose, 0, closeDate.Date, closeDate.Date.AddDays(1).AddTicks(-1), String.Empty, 0, 0, transaction)
        ' True when the insert produced a positive id.
        Return depositId > 0
    End Function

    ''' <summary>Audits the deposit's financial group amounts that changed from oldFinancialGroups.</summary>
    Public Shared Sub AuditFinancialGroupUpdates(ByVal cashDepositId As Long, ByVal entityId As Long, ByVal oldFinancialGroups As IEnumerable(Of FinancialLinkedGroups), Optional ByVal transaction As SqlTransaction = Nothing)
        ' The current groups are read after the caller's changes, so they act as the "new" side of
        ' the comparison.
        Dim newGroups = CashManagement.FinancialGroupService.GetLinkedGroupsByCashDeposit(CShort(FinancialType.Type.CashDeposit), cashDepositId)
        Dim details = AuditService.GenerateFinanacialAuditCashDepositDetailsForUpdate(cashDepositId, oldFinancialGroups, newGroups)
        ' An audit entry is written only when at least one group amount differs from
        ' oldFinancialGroups.
        If details.Count > 0 Then
            AuditService.AuditCashDepositAction(AuditItem.AuditEvent.CashierMgmt_TransactionCashDeposit_Update_CashDetails, String.Format("Financial groups updated (transaction cash deposit id: {0})", cashDepositId), Nothing, entityId, details)
        End If
    End Sub

    ''' <summary>
    ''' Both CreateCashDeposit and CreateShiftCloseDeposit rely on this guard. It throws an
    ''' MxException naming both ids when the shift is unknown or its EntityID differs from entityId.
    ''' </summary>
    Private Shared Function GetShift(ByVal mxShiftId As Long, ByVal entityId As Long, ByVal transaction As SqlTransaction) As MxShift
        Dim shift = DayShiftMarkerService.GetByShiftID(mxShiftId, transaction)
        If shift Is Nothing OrElse shift.EntityID <> entityId Then
            Throw New RENVATEC.Utilities.MxException(String.Format("Failed to find a matching shift for MxShiftId [{0}] and EntityId [{1}]", mxShiftId, entityId))
        End If
        Return shift
    End Function

End Class
