' Creates or reuses a banking record for an entity and date, then fills it with banking
' transactions built from cash deposits, skims or cheques, all inside one ReadCommitted SQL
' transaction. CreateBanking lists existing bankings and validates them. It inserts a banking when
' none exists and returns early when the existing one is completed. Otherwise
' UpdateBankingTransactions works out the look-back window, gathers candidate transactions through
' GetBankingTransactionsforBanking, drops those already linked or already recorded, inserts the
' rest and stores the summed expected deposit total. SelectBankingTransaction reads the same date
' window as a DataSet outside any transaction.
#Region " Imports "

Imports Brinofen.Common
Imports Brinofen.BusinessObjects
Imports Brinofen.Data
Imports Brinofen.Data.Core.Financial

Imports RENVATEC.Utilities

Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling

#End Region


Namespace CashManagement
Public Class BankingCreateService
	Implements Brinofen.Services.Interfaces.CashManagement.IBankingCreateService

#Region "Core Functions"

    ''' <summary>
    ''' Shared cache for the day service, filled on first use by the MxDayService property and then
    ''' reused by every instance.
    ''' </summary>
    Private Shared _mxDayService As Interfaces.IMxDayService

    ''' <summary>
    ''' Resolves the service from the IoC container only while the cached field is still Nothing, so
    ''' later calls return the same instance.
    ''' </summary>
    Private Shared ReadOnly Property MxDayService() As Interfaces.IMxDayService
        Get
            If _mxDayService Is Nothing Then
                _mxDayService = IoC.Resolve(Of Interfaces.IMxDayService)()
            End If
            Return _mxDayService
        End Get
    End Property

    ''' <summary>
    ''' Each reader wrapper in this region hands the caller's SqlTransaction to
    ''' CreateBankingRepository and wraps the result in a list. Reads made during CreateBanking
    ''' therefore run on the same connection and transaction as the inserts made earlier in it.
    ''' </summary>
    Private Shared Function GetFromTransactionCashDeposit(ByVal entityId As Long, ByVal businessDayStart As Date, ByVal businessDayEnd As Date, ByVal receiptNo As String, ByVal transaction As SqlClient.SqlTransaction) As BankingTransactionList
        Return New BankingTransactionList(CreateBankingRepository.GetFromTransactionCashDeposit_Reader(entityId, businessDayStart, businessDayEnd, receiptNo, transaction))
    End Function

    ''' <summary>
    ''' Used instead of the plain cash-deposit query when the cash-up settings create skims from the
    ''' cash-up, so skims come back from this one query.
    ''' </summary>
    Private Shared Function GetFromTransactionCashDepositIncludeSkims(ByVal entityId As Long, ByVal businessDayStart As Date, ByVal businessDayEnd As Date, ByVal receiptNo As String, ByVal transaction As SqlClient.SqlTransaction) As BankingTransactionList
        Return New BankingTransactionList(CreateBankingRepository.GetFromTransactionCashDepositIncludeSkims_Reader(entityId, businessDayStart, businessDayEnd, receiptNo, transaction))
    End Function

    ''' <summary>
    ''' Used only when the banking settings take the expected deposit from polling; that path
    ''' bypasses the skim and cheque sources entirely.
    ''' </summary>
    Private Shared Function GetFromTransactionCashDepositPolling(ByVal entityId As Long, ByVal businessDayStart As Date, ByVal businessDayEnd As Date, ByVal receiptNo As String, ByVal transaction As SqlClient.SqlTransaction) As BankingTransactionList
        Return New BankingTransactionList(CreateBankingRepository.GetFromTransactionCashDepositPolling_Reader(entityId, businessDayStart, businessDayEnd, receiptNo, transaction))
    End Function

    Private Shared Function GetChecksFromTransactionCashDeposit(ByVal entityId As Long, ByVal businessDayStart As Date, ByVal businessDayEnd As Date, ByVal receiptNo As String, ByVal transaction As SqlClient.SqlTransaction) As BankingTransactionList
        Return New BankingTransactionList(CreateBankingRepository.GetChecksFromTransactionCashDeposit_Reader(entityId, businessDayStart, businessDayEnd, receiptNo, transaction))
    End Function

    ''' <summary>
    ''' Selects skims by trading-day open and close instants, while the overload below selects them
    ''' by a single business day.
    ''' </summary>
    Private Shared Function GetSkimsFromTransactionControlInfo(ByVal entityId As Long, ByVal tradingDayOpen As Date, ByVal tradingDayClose As Date, ByVal transaction As SqlClient.SqlTransaction) As BankingTransactionList
        Return New BankingTransactionList(CreateBankingRepository.GetSkimsFromTransactionControlInfo_Reader(entityId, tradingDayOpen, tradingDayClose, transaction))
    End Function
    Private Shared Function GetSkimsFromTransactionControlInfoByBusinessDay(ByVal entityId As Long, ByVal businessDay As Date, ByVal transaction As SqlClient.SqlTransaction) As BankingTransactionList
        Return New BankingTransactionList(CreateBankingRepository.GetSkimsFromTransactionControlInfoByBusinessDay_Reader(entityId, businessDay, transaction))
    End Function
    Private Shared Function ListBankingTransactions(ByVal entityId As Long, ByVal bankingId As Long, ByVal tradingDayOpen As Date, ByVal tradingDayClose As Date, ByVal transaction As SqlClient.SqlTransaction) As BankingTransactionList
        Return New BankingTransactionList(CreateBankingRepository.ListBankingTransactions_Reader(entityId, bankingId, tradingDayOpen, tradingDayClose, transaction))
    End Function

    ''' <summary>
    ''' Business-day counterpart of ListBankingTransactions, chosen when useBusinessDayLogic is set.
    ''' </summary>
    Private Shared Function ListBankingTransactionsByBusinessDay(ByVal entityID As Long, ByVal bankingID As Long, ByVal businessDay As Date, ByVal transaction As SqlClient.SqlTransaction) As BankingTransactionList
        Return New BankingTransactionList(CreateBankingRepository.ListBankingTransactionsByBusinessDay_Reader(entityID, bankingID, businessDay, transaction))
    End Function
    Private Shared Function SelectBankingTransactionsDataSetByDateRange(ByVal entityId As Long, ByVal bankingId As Long, ByVal tradingDayOpen As Date, ByVal tradingDayClose As Date, ByVal transaction As SqlClient.SqlTransaction) As DataSet
        Return CreateBankingRepository.SeletBankingTransactions(entityId, bankingId, tradingDayOpen, tradingDayClose, transaction)
    End Function
    Private Shared Function SelectBankingTransactionsDataSetByBusinessDayRange(ByVal entityId As Long, ByVal bankingId As Long, ByVal businessDayStart As Date, ByVal businessDayEnd As Date, ByVal transaction As SqlClient.SqlTransaction) As DataSet
        Return CreateBankingRepository.SelectBankingTransactionsByBusinessDay(entityId, bankingId, businessDayStart, businessDayEnd, transaction)
    End Function

    ''' <summary>
    ''' Returns the bankings of one type for the date; CreateBanking treats more than one row as a
    ''' duplicate error and an empty list as "create new".
    ''' </summary>
    Private Shared Function ListBankings(ByVal entityId As Long, ByVal businessDay As Date, ByVal bankingTypeId As Long, ByVal transaction As SqlClient.SqlTransaction) As BankingList
        Return New BankingList(CreateBankingRepository.ListBankings_Reader(entityId, businessDay, bankingTypeId, transaction))
    End Function

    ''' <summary>
    ''' Earliest date a banking may be created for; ValidateBankingCreate compares the requested
    ''' date against it in look-back mode.
    ''' </summary>
    Private Shared Function GetMinBankingCreateDate(ByVal entityId As Long, ByVal transaction As SqlClient.SqlTransaction) As Date
        Return CreateBankingRepository.GetMinBankingCreateDate_Scalar(entityId, transaction)
    End Function

    Private Shared Function GetFirstBankingTypeForTheDay(ByVal entityId As Long, ByVal businessDay As Date, ByVal transaction As SqlClient.SqlTransaction) As Long
        Return CreateBankingRepository.GetFirstBankingTypeForTheDay_Scalar(entityId, businessDay, transaction)
    End Function

    ''' <summary>
    ''' The scalar returned by the insert is taken as the new banking's id and widened to Long.
    ''' </summary>
    Private Shared Function InsertNewBanking(ByVal entityId As Long, ByVal bankingDate As Date, ByVal periodNo As Integer, ByVal fiscalYear As String, ByVal bankingTypeId As Long, ByVal transaction As SqlClient.SqlTransaction) As Long
        Return Convert.ToInt64(CreateBankingRepository.InsertNewBanking_Scalar(entityId, bankingDate, periodNo, fiscalYear, bankingTypeId, transaction))
    End Function

    ''' <summary>
    ''' Returns Nothing when no row matches the id. An exception is rethrown only if the "Service
    ''' Policy" says so; otherwise the method also returns Nothing.
    ''' </summary>
    Private Shared Function GetBankingById(ByVal bankingId As Long, ByVal transaction As SqlClient.SqlTransaction) As Banking
        Dim banking As Banking = Nothing
        Try
            Using reader As IDataReader = CreateBankingRepository.GetBankingById_Reader(bankingId, transaction)
                If reader.Read Then
                    banking = New Banking(reader, True)
                End If
            End Using
        Catch ex As Exception
            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return banking
    End Function

    Private Shared Function UpdateBankingExpectedDepositTotal(ByVal bankingId As Long, ByVal expectedDepositTotal As Double, ByVal transaction As SqlClient.SqlTransaction) As Integer
        Return CreateBankingRepository.UpdateBankingExpectedDepositTotal(bankingId, expectedDepositTotal, transaction)
    End Function

    Private Shared Function InsertBankingTransaction(ByVal bankingId As Long, ByVal transactionDate As Date, ByVal periodNo As Integer, ByVal fiscalYear As String, ByVal receiptNo As String, ByVal clerkName As String, ByVal expectedDeposit As Double, ByVal amountConfirmed As Boolean, ByVal emailSent As Boolean, ByVal transactionControlInfoId As Long, ByVal transactionCashDepositId As Long, ByVal entityId As Long, ByVal businessDay As Date, ByVal transaction As SqlClient.SqlTransaction) As Integer
        Return CreateBankingRepository.InsertBankingTransaction(bankingId, transactionDate, periodNo, fiscalYear, receiptNo, clerkName, expectedDeposit, amountConfirmed, emailSent, transactionControlInfoId, transactionCashDepositId, entityId, businessDay, transaction)
    End Function

    ''' <summary>
    ''' Flattens a BankingTransaction into the parameter overload above, converting ExpectedDeposit
    ''' to Double.
    ''' </summary>
    Private Shared Function InsertBankingTransaction(ByVal bankingTransaction As BankingTransaction, ByVal transaction As SqlClient.SqlTransaction) As Integer
        Return InsertBankingTransaction(bankingTransaction.BankingID, bankingTransaction.TransactionDate, bankingTransaction.PeriodNo, bankingTransaction.FiscalYear, bankingTransaction.ReceiptNo, bankingTransaction.ClerkName, Convert.ToDouble(bankingTransaction.ExpectedDeposit), bankingTransaction.AmountConfirmed, bankingTransaction.EmailSent, bankingTransaction.TransactionControlInfoID, bankingTransaction.TransactionCashDepositID, bankingTransaction.EntityID, bankingTransaction.BusinessDay, transaction)
    End Function

    ''' <summary>
    ''' True when the repository count of matching rows for this control info and receipt number is
    ''' above zero.
    ''' </summary>
    Private Shared Function IsBankingTransactionsCreatedForControlInfo(ByVal entityId As Long, ByVal transactionControlInfoId As Long, ByVal receiptNo As String, ByVal transaction As SqlClient.SqlTransaction) As Boolean
        Return CreateBankingRepository.IsBankingTransactionsCreatedForControlInfo_Scalar(entityId, transactionControlInfoId, receiptNo, transaction) > 0
    End Function

    Private Shared Function IsBankingTransactionsCreatedForCashDeposit(ByVal entityId As Long, ByVal transactionCashDepositId As Long, ByVal receiptNo As String, ByVal transaction As SqlClient.SqlTransaction) As Boolean
        Return CreateBankingRepository.IsBankingTransactionsCreatedForCashDeposit_Scalar(entityId, transactionCashDepositId, receiptNo, transaction) > 0
    End Function

    ''' <summary>
    ''' Long.MinValue marks an unset id. The cash-deposit id is checked first, so a transaction
    ''' carrying both ids is only checked against cash deposits. One with neither id returns False
    ''' and is treated as new.
    ''' </summary>
    Private Shared Function IsBankingTransactionsCreated(ByVal bt As BankingTransaction, ByVal transaction As SqlClient.SqlTransaction) As Boolean
        If bt.TransactionCashDepositID <> Long.MinValue Then
            Return IsBankingTransactionsCreatedForCashDeposit(bt.EntityID, bt.TransactionCashDepositID, bt.ReceiptNo, transaction)
        ElseIf bt.TransactionControlInfoID <> Long.MinValue Then
            Return IsBankingTransactionsCreatedForControlInfo(bt.EntityID, bt.TransactionControlInfoID, bt.ReceiptNo, transaction)
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Matches on the pair of cash-deposit and control-info ids; the receipt number is not
    ''' compared. For example, a candidate with cash deposit 5 and no control info matches an
    ''' existing row with deposit 5 and control info Long.MinValue.
    ''' </summary>
    Private Shared Function IsBankingTransactionsInList(ByVal bt As BankingTransaction, ByVal btList As BankingTransactionList) As Boolean
        Return btList.Where(Function(x) x.TransactionCashDepositID = bt.TransactionCashDepositID AndAlso x.TransactionControlInfoID = bt.TransactionControlInfoID).Count > 0
    End Function

    ''' <summary>
    ''' Chooses the source queries from the entity's settings, read with no transaction. The polling
    ''' setting wins over all the others and adds no cheques. Otherwise the cash-up setting selects
    ''' either the combined skims query or separate skim and cash-deposit queries, and cheques are
    ''' appended when configured.
    ''' </summary>
    Private Shared Function GetBankingTransactionsforBanking(ByVal entityId As Long, ByVal bankingDate As Date, ByVal lookBackDate As Date, ByVal tradingDayOpen As Date, ByVal tradingDayClose As Date, ByVal useBusinessDayLogic As Boolean, ByVal transaction As SqlClient.SqlTransaction) As BankingTransactionList
        Dim newBankingTransactionList As New BankingTransactionList()

        Dim cashupSetting As CashUpSettings
        Dim bankingSetting As BankingSettings
        cashupSetting = CashupSettingsService.ListByEntityID(CInt(entityId), Nothing)
        bankingSetting = BankingService.BankingSettings_ListByEntityID(entityId, Nothing)

        If bankingSetting.ExpectedDepositFromPolling Then
            ' The receipt filter is Nothing for a single deposit a day and "Final Count" for any
            ' other deposit count; the same rule is repeated for the other cash-deposit queries.
            newBankingTransactionList.AddRange(GetFromTransactionCashDepositPolling(entityId, lookBackDate, bankingDate, If(bankingSetting.NumberOfDeposits = 1, Nothing, "Final Count"), transaction))
        Else
            If cashupSetting.CreateSkimsFromCashup Then
                newBankingTransactionList.AddRange(GetFromTransactionCashDepositIncludeSkims(entityId, lookBackDate, bankingDate, If(bankingSetting.NumberOfDeposits = 1, Nothing, "Final Count"), transaction))
            Else
                ' Business-day logic selects skims for the banking date alone, not the look-back
                ' window; the trading-day path uses the open and close instants computed by the
                ' caller.
                If useBusinessDayLogic Then
                    newBankingTransactionList.AddRange(GetSkimsFromTransactionControlInfoByBusinessDay(entityId, bankingDate, transaction))
                Else
                    newBankingTransactionList.AddRange(GetSkimsFromTransactionControlInfo(entityId, tradingDayOpen, tradingDayClose, transaction))
                End If
                newBankingTransactionList.AddRange(GetFromTransactionCashDeposit(entityId, lookBackDate, bankingDate, If(bankingSetting.NumberOfDeposits = 1, Nothing, "Final Count"), transaction))
            End If

            ' Cheques are taken from cash deposits filtered by the "Cheque" receipt value over the
            ' same look-back window.
            If cashupSetting.CreateChequesFromCashup Then
                newBankingTransactionList.AddRange(GetChecksFromTransactionCashDeposit(entityId, lookBackDate, bankingDate, "Cheque", transaction))
            End If
        End If

        Return newBankingTransactionList

    End Function

    ''' <summary>
    ''' The window starts at bankingDate when only current-day transactions are included, otherwise
    ''' BankingLookBackDays earlier. For example, a banking date of the 10th with a look-back of 3
    ''' gives the 7th. The trading range then runs from the open of that start date to the close of
    ''' the banking date.
    ''' </summary>
    Private Shared Sub UpdateBankingTransactions(ByVal entityId As Long, ByVal bankingDate As Date, ByVal bankingId As Long, ByVal useBusinessDayLogic As Boolean, ByVal transaction As SqlClient.SqlTransaction)
        Dim useDate As Date = If(BankingService.BankingSettings_ListByEntityID(entityId, Nothing).OnlyIncludeCurrentDayTransactions, bankingDate, bankingDate.AddDays(0 - ConfigurationService.GetConfigurationInteger(ConfigurationEnum.BankingLookBackDays, entityId)))
        Dim useDateTimeRange As Brinofen.Common.Utils.DateTimeRange = MxDayService.GetOpenCloseForTradingDateRange(entityId, useDate, bankingDate)
        Dim expectedDepositTotal As Double = 0.0
        Dim newBankingTransaction As BankingTransactionList = GetBankingTransactionsforBanking(entityId, bankingDate, useDate, useDateTimeRange.Start, useDateTimeRange.End, useBusinessDayLogic, transaction)

        ' With no candidates the loop is skipped and the stored total is set to 0.0.
        If newBankingTransaction.Count > 0 Then
            Dim curBankingTransactions As BankingTransactionList = Nothing
            ' Transactions already linked to this banking are read within the same window so
            ' candidates can be compared against them.
            If useBusinessDayLogic Then
                curBankingTransactions = ListBankingTransactionsByBusinessDay(entityId, bankingId, bankingDate, transaction)
            Else
                curBankingTransactions = ListBankingTransactions(entityId, bankingId, useDateTimeRange.Start, useDateTimeRange.End, transaction)
            End If


            If curBankingTransactions Is Nothing Then curBankingTransactions = New BankingTransactionList()
            ' Walks backwards so that removing an item does not shift the items still to be
            ' visited. Afterwards the list holds only the candidates that were inserted.
            For i As Integer = newBankingTransaction.Count To 1 Step -1
                Dim bt As BankingTransaction = newBankingTransaction(i - 1)
                If IsBankingTransactionsInList(bt, curBankingTransactions) Then
                    newBankingTransaction.Remove(bt)
                ElseIf IsBankingTransactionsCreated(bt, transaction) Then
                    newBankingTransaction.Remove(bt)
                Else
                    ' Links the candidate to this banking before inserting it.
                    bt.BankingID = bankingId
                    InsertBankingTransaction(bt, transaction)
                End If
            Next
            ' Total is the existing linked deposits plus the newly inserted ones. For example,
            ' existing 100 and 50 plus an inserted 25 give 175.
            expectedDepositTotal = Convert.ToDouble(curBankingTransactions.Sum(Function(x) x.ExpectedDeposit) + newBankingTransaction.Sum(Function(x) x.ExpectedDeposit))
        End If

        UpdateBankingExpectedDepositTotal(bankingId, expectedDepositTotal, transaction)
    End Sub

    ''' <summary>
    ''' Raises an error instead of returning a result. More than one banking for the date and type
    ''' is a duplicate. In look-back mode, a date before the minimum create date is not available.
    ''' </summary>
    Private Sub ValidateBankingCreate(ByVal entityId As Long, ByVal bankingDate As Date, ByVal bankingTypeId As Long, ByVal bankingSetting As BankingSettings, ByVal bankingList As BankingList, ByVal transaction As SqlClient.SqlTransaction)
        If (bankingList.Count > 1) Then
            Throw New MxDataException("Duplicate Banking Records for selected period.", MxDataException.ErrorType.DuplicateBankings)
        End If

        Dim minBankingCreateDate As Date = GetMinBankingCreateDate(entityId, transaction)

        If Not bankingSetting.OnlyIncludeCurrentDayTransactions AndAlso bankingDate < minBankingCreateDate Then
            'No banking to create.
            Throw New MxDataException("Banking for selected period is not available.", MxDataException.ErrorType.BankingNotAvailable)
        End If
        ' On the minimum create date itself, in look-back mode, a request for type 1 is refused
        ' when the first banking type recorded for that day is 2.
        If Not bankingSetting.OnlyIncludeCurrentDayTransactions AndAlso bankingDate = minBankingCreateDate AndAlso bankingTypeId = 1 AndAlso GetFirstBankingTypeForTheDay(entityId, bankingDate, transaction) = 2 Then
            'No banking to create.
            Throw New MxDataException("Banking for selected period is not available.", MxDataException.ErrorType.BankingNotAvailable)
        End If
    End Sub
#End Region

#Region " Create Interfaces "

	''' <summary>
	''' Returns the existing banking unchanged when it is completed, and otherwise a freshly read
	''' banking carrying the new transactions and total.
	''' </summary>
	Public Function CreateBanking(ByVal entityId As Long, ByVal bankingDate As DateTime, ByVal periodNo As Integer, _
								 ByVal fiscalYear As String, ByVal bankingType As BankingService.BankingType, ByVal useBusinessDayLogic As Boolean) As Banking Implements Interfaces.CashManagement.IBankingCreateService.CreateBanking
        ' The enum value is converted to Integer and then widened to Long for the repository
        ' calls.
        Dim bankingTypeId As Long = CInt(bankingType)
		Dim banking As Banking = Nothing
		' The transaction begins before the Try, so every path inside it must either commit or
		' roll back.
		Dim transaction As SqlClient.SqlTransaction = DataUtility.BeginTransaction("", IsolationLevel.ReadCommitted)

		Try
			' Settings are read with no transaction, so they are not part of the unit of work.
			Dim bankingSetting As BankingSettings = BankingService.BankingSettings_ListByEntityID(entityId, Nothing)
			Dim bankingList As BankingList = ListBankings(entityId, bankingDate, bankingTypeId, transaction)

            ValidateBankingCreate(entityId, bankingDate, bankingTypeId, bankingSetting, bankingList, transaction)

            Dim bankingId As Long
            ' No banking means inserting one and using the new id; otherwise the first listed
            ' banking is reused, since validation has already rejected more than one.
            If (bankingList.Count = 0) Then
                bankingId = InsertNewBanking(entityId, bankingDate, periodNo, fiscalYear, bankingTypeId, transaction)
            Else
                bankingId = bankingList(0).BankingID
                If bankingList(0).Completed Then
                    ' A completed banking is committed and returned as listed, so its transactions
                    ' and total are not recalculated.
                    DataUtility.CommitTransaction(transaction)
                    Return bankingList(0)
                End If
            End If

            UpdateBankingTransactions(entityId, bankingDate, bankingId, useBusinessDayLogic, transaction)

            ' Re-read after the update so the returned object reflects the new expected deposit
            ' total.
            banking = GetBankingById(bankingId, transaction)

            DataUtility.CommitTransaction(transaction)
        Catch exDaily As MxDataException
            ' Data exceptions are always rethrown after rollback, whatever the policy returns.
            DataUtility.RollbackTransaction(transaction)
            ExceptionPolicy.HandleException(exDaily, "Service Policy")
            Throw
        Catch ex As Exception
            DataUtility.RollbackTransaction(transaction)
            ' Other exceptions are rethrown only when the policy asks; otherwise the method
            ' returns Nothing.
            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return banking
    End Function

	''' <summary>
	''' Uses the same start-date rule as UpdateBankingTransactions. The business-day path passes
	''' plain dates from useDate to bankingDate, while the trading path converts them to open and
	''' close instants first. Both run with no transaction.
	''' </summary>
	Public Function SelectBankingTransaction(ByVal entityId As Long, ByVal bankingId As Long, ByVal bankingDate As Date, Optional ByVal useBusinessDayLogic As Boolean = False) As DataSet Implements Interfaces.CashManagement.IBankingCreateService.SelectBankingTransaction
        Dim useDate As Date = If(BankingService.BankingSettings_ListByEntityID(entityId, Nothing).OnlyIncludeCurrentDayTransactions, bankingDate, bankingDate.AddDays(0 - ConfigurationService.GetConfigurationInteger(ConfigurationEnum.BankingLookBackDays, entityId)))
        If useBusinessDayLogic Then
            Return SelectBankingTransactionsDataSetByBusinessDayRange(entityId, bankingId, useDate, bankingDate, Nothing)
        Else
            Dim useDateTimeRange As Brinofen.Common.Utils.DateTimeRange = MxDayService.GetOpenCloseForTradingDateRange(entityId, useDate, bankingDate)
            Return SelectBankingTransactionsDataSetByDateRange(entityId, bankingId, useDateTimeRange.Start, useDateTimeRange.End, Nothing)
        End If
    End Function

#End Region

End Class
End Namespace
