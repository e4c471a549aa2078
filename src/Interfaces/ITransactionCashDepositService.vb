Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.CashManagement
Imports RENVATEC.Utilities

Namespace Interfaces
    ''' <summary>
    ''' Declares the cash-deposit lifecycle: lookup and listing by entity, date, clerk or operator;
    ''' creation for a shift, a shift close or a store close; authorisation and release for
    ''' modification; update, cashier reassignment, register-based refresh, variance recalculation,
    ''' deletion, and auditing of financial-group changes. The three create methods share the
    ''' entity, period and fiscal-year arguments and return a CreateCashDepositResult. Each create
    ''' method takes an optional SqlTransaction, so creation can join a caller's other writes.
    ''' </summary>
    Public Interface ITransactionCashDepositService
        Function GetById(transactionCashDepositId As Long) As TransactionCashDeposit
        Function LookupByOperatorDateTime(entityId As Long, cashDepositDate As Date, type As String, operatorId As Integer, shiftNumber As Long) As TransactionCashDeposit
        Function ListByEntityIdDateClerkName(entityId As Long, cashDepositDate As Date, clerkName As String, clerkId As Integer) As IEnumerable(Of TransactionCashDeposit)
        Function ListByEntityIdTradingDayUsingType(entityId As Long, closeDate As Date) As IList(Of TransactionCashDepositSummary)
        ''' <summary>
        ''' Takes both the current and the authorising user. An omitted registerCashCountId arrives
        ''' as Long.MinValue, not 0, and variance recalculation is off unless requested.
        ''' </summary>
        Sub Authorize(cashDeposit As TransactionCashDeposit, currentUser As BusinessUser, authorizingUser As BusinessUser, Optional managerOverride As Boolean = False, Optional registerCashCountId As Long = Long.MinValue, Optional recalculateVariance As Boolean = False)
        Sub ReleaseForModification(cashDeposit As TransactionCashDeposit, currentUser As BusinessUser, authorizingUser As BusinessUser)
        ''' <summary>
        ''' Every argument after the deposit is Optional and defaults to Nothing, the transaction
        ''' included. The old detail collections and audit originator are passed only by callers
        ''' that have them.
        ''' </summary>
        Function Update(cashDeposit As TransactionCashDeposit, Optional actionOriginator As IAuditActionOriginator = Nothing, Optional oldCashCountDetails As IEnumerable(Of CashCountDetail) = Nothing, Optional oldFloatCountDetails As IEnumerable(Of CashCountDetail) = Nothing, Optional oldControlInfos As IEnumerable(Of TransactionControlInfo) = Nothing, Optional transaction As SqlClient.SqlTransaction = Nothing) As Boolean
        ''' <summary>
        ''' recalculateExistingShift defaults to False. The clerk is passed both as a combined
        ''' clerkIdName string and as a numeric clerkId.
        ''' </summary>
        Function CreateCashDeposit(mxShiftId As Long, entityId As Long, entityTypeId As Long, ownerEntityId As Long, periodStartDate As Date, periodEndDate As Date, periodNo As Integer, fiscalYear As String, clerkIdName As String, clerkId As Integer, shiftNumber As Long, Optional recalculateExistingShift As Boolean = False, Optional transaction As SqlClient.SqlTransaction = Nothing) As CreateCashDepositResult
        ''' <summary>
        ''' The range parameters here are named startDate and endDate, where the other create
        ''' methods use periodStartDate and periodEndDate. Callers using named arguments must match
        ''' each spelling.
        ''' </summary>
        Function CreateShiftCloseDeposit(mxShiftId As Long, entityId As Long, entityTypeId As Long, ownerEntityId As Long, startDate As Date, endDate As Date, periodNo As Integer, fiscalYear As String, registerId As Integer, clerkId As Integer, clerkName As String, shiftClose As Date, clerkIdName As String, shiftNumber As Long, Optional recalculateExistingShift As Boolean = False, Optional transaction As SqlClient.SqlTransaction = Nothing) As CreateCashDepositResult
        ''' <summary>
        ''' Takes no shift ID, register or clerk, and is keyed by the close date.
        ''' </summary>
        Function CreateStoreCloseDeposit(entityId As Long, entityTypeId As Long, ownerEntityId As Long, periodStartDate As Date, periodEndDate As Date, periodNo As Integer, fiscalYear As String, closeDate As Date, Optional transaction As SqlClient.SqlTransaction = Nothing) As CreateCashDepositResult
        Function Delete(cashDepositId As Long) As Boolean
        ''' <summary>
        ''' Returns the register's closing float as a Decimal.
        ''' </summary>
        Function GetLastClosingFloatByRegister(entityId As Long, registerNumber As Integer) As Decimal
        Function UpdateByCashier(cashDepositId As Long, entityId As Long, openDate As DateTime, closeDate As DateTime, clerkName As String, clerkId As Integer, Optional transaction As System.Data.SqlClient.SqlTransaction = Nothing) As Boolean
        ''' <summary>
        ''' Unlike UpdateByCashier, this takes no SqlTransaction argument.
        ''' </summary>
        Function UpdateFromTransactionSummaryByRegister(entityId As Long, fiscalYear As String, openDate As DateTime, closeDate As DateTime, registerId As Integer, cashDepositId As Long) As Boolean
        ''' <summary>
        ''' Returns the recalculated variance as a Decimal.
        ''' </summary>
        Function RecalculateVariance(cashDeposit As TransactionCashDeposit) As Decimal
        ''' <summary>
        ''' Takes the previous financial groups so the changes can be audited, optionally inside a
        ''' caller's transaction.
        ''' </summary>
        Sub AuditFinancialGroupUpdates(cashDepositId As Long, entityId As Long, oldFinancialGroups As IEnumerable(Of FinancialLinkedGroups), Optional transaction As System.Data.SqlClient.SqlTransaction = Nothing)
    End Interface
End Namespace
