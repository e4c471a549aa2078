' Wraps BankingTransactionData queries for banking transactions with a common pattern: call one
' data method, hand any exception to the "Service Policy" handler, rethrow only when that handler
' asks, and otherwise return a default value. Integer results start at -1, so -1 comes back when a
' failure is swallowed, while lookups return Nothing. Several insert and petty cash methods accept
' a SqlTransaction so callers can run them inside their own transaction. Higher-level steps build
' on the simple ones: AddAndUpdatePettyCashDeposit chooses update or insert from an existence
' check, and RemoveCashierSettlementFromBanking finds and deletes a transaction, then refreshes
' the banking's expected deposit through BankingService.
Imports Brinofen.BusinessObjects
Imports Brinofen.Data
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling
Public Class BankingTransactionService
    ''' <summary>
    ''' Updates confirmation details by receipt number, with each field passed separately. The
    ''' BankingTransaction overload below sends the same fields to the same query.
    ''' </summary>
    Public Shared Function Update(ByVal receiptNo As String, ByVal confirmedByName As String, ByVal confirmedByUserID As Long, _
        ByVal amountConfirmed As Boolean, ByVal actualDeposit As Double, ByVal comment As String, ByVal emailSent As Boolean, _
        ByVal bankingId As Long, ByVal bankingTransactionID As Long) As Integer

        Dim retVal As Integer = -1
        Try
            retVal = BankingTransactionData.qryRENVATECBankingTransaction_Update(receiptNo, confirmedByName, confirmedByUserID, _
                amountConfirmed, actualDeposit, comment, emailSent, bankingId, bankingTransactionID)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return retVal
    End Function

    Public Shared Function GetBankingTransaction(ByVal bankingTransactionID As Long) As BankingTransaction
        Dim retVal As BankingTransaction = Nothing

        Try
            ' The reader is opened before the Using block and disposed at its end, even when
            ' constructing the object throws.
            Dim reader As IDataReader = BankingTransactionData.qryRENVATECBankingTransaction_GetByBankingTransactionID_Reader(bankingTransactionID)
            Using reader

                ' Only the first row is read. If the query returns no rows the method returns
                ' Nothing, and any further rows are ignored.
                If (reader.Read) Then
                    retVal = New BankingTransaction(reader)
                End If

            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return retVal
    End Function

    ''' <summary>
    ''' Sends only the confirmation fields plus BankingID and BankingTransactionID. Other properties
    ''' of the object, such as ExpectedDeposit and TransactionDate, are not written here.
    ''' </summary>
    Public Shared Function Update(ByVal bankingTransaction As BankingTransaction) As Integer
        Dim retVal As Integer = -1
        Try
            With bankingTransaction

                retVal = BankingTransactionData.qryRENVATECBankingTransaction_Update(.ReceiptNo, .ConfirmedByName, .ConfirmedByUserID, _
                    .AmountConfirmed, .ActualDeposit, .Comment, .EmailSent, _
                    .BankingID, .BankingTransactionID)
            End With
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return retVal
    End Function


    ''' <summary>
    ''' Creates a transaction record without confirmation or collection data; those fields are
    ''' written by Update and by the cash reconciliation methods.
    ''' </summary>
    Public Shared Function Insert(ByVal bankingID As Long, ByVal transactionDate As Date, _
                                    ByVal periodNo As Integer, ByVal fiscalYear As String, _
                                    ByVal receiptNo As String, ByVal clerkName As String, _
                                    ByVal managerName As String, ByVal expectedDeposit As Decimal, _
                                    ByVal transactionControlInfoID As Long, ByVal transactionCashDepositID As Long, _
                                    ByVal entityID As Long, ByVal type As String, _
                                    ByVal transactionPettyCashID As Long, ByVal bankingFloatCountID As Long, ByVal businessDay As Date) As Integer
        Dim retVal As Integer = -1
        Try
            retVal = BankingTransactionData.qryRENVATECBankingTransaction_Insert(bankingID, transactionDate, periodNo, _
                                    fiscalYear, receiptNo, clerkName, managerName, _
                                    expectedDeposit, transactionControlInfoID, _
                                    transactionCashDepositID, entityID, type, transactionPettyCashID, bankingFloatCountID, businessDay)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return retVal
    End Function

    ''' <summary>
    ''' Unlike InsertBankingTransaction, this writes every field, including confirmation,
    ''' collection, variance and head office confirmation values. It also passes
    ''' BankingTransactionID, and all of it runs inside the caller's SqlTransaction.
    ''' </summary>
    Public Shared Function InsertBankingTransactionComplete(ByVal bankingTransaction As BankingTransaction, ByVal transaction As SqlClient.SqlTransaction) As Integer
        Dim retVal As Integer = -1
        Try
            With bankingTransaction
                retVal = BankingTransactionData.qryRENVATECBankingTransaction_InsertAll(.BankingID, .TransactionDate, .PeriodNo, .FiscalYear, .ReceiptNo, .ClerkName, .ManagerName, _
                    .ConfirmedByName, .ConfirmedByUserID, .ExpectedDeposit, .AmountConfirmed, .ActualDeposit, .Comment, .EmailSent, .TransactionControlInfoID, .TransactionCashDepositID, .EntityID, .Type, .Collected, _
                    .AmountCollected, .Variance, .HOConfirmedByUserID, .TransactionPettyCashID, .BankingFloatCountID, .BusinessDay, .BankingTransactionID, transaction)
            End With
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return retVal
    End Function

    ''' <summary>
    ''' Uses the same fields as the parameter-based Insert, taken from the object. It runs inside
    ''' the caller's SqlTransaction, so the insert commits or rolls back with the caller's other
    ''' work.
    ''' </summary>
    Public Shared Function InsertBankingTransaction(ByVal bankingTransaction As BankingTransaction, ByVal transaction As SqlClient.SqlTransaction) As Integer
        Dim retVal As Integer = -1
        Try
            With bankingTransaction
                retVal = BankingTransactionData.qryRENVATECBankingTransaction_Insert(.BankingID, .TransactionDate, .PeriodNo, _
                                        .FiscalYear, .ReceiptNo, .ClerkName, .ManagerName, _
                                        .ExpectedDeposit, .TransactionControlInfoID, _
                                        .TransactionCashDepositID, .EntityID, .Type, .TransactionPettyCashID, .BankingFloatCountID, .BusinessDay, transaction)
            End With
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return retVal
    End Function

    Public Overloads Shared Function SelectForHeadOffice(ByVal bankingID As Long) As DataSet
        Dim retVal As DataSet = Nothing

        Try
            ' The result table is named "table0" and Nothing is passed as the last argument. A
            ' data set that ServicesUtility.DataSetValid rejects is returned as Nothing.
            retVal = BankingTransactionData.qryRENVATECBankingTransaction_SelectForHeadOffice(bankingID, "table0", Nothing)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        If ServicesUtility.DataSetValid(retVal) Then
            Return retVal
        Else
            Return Nothing
        End If
    End Function

    Public Shared Function InsertSplitTransaction(ByVal bankingTransactionID As Long, ByVal excess As Decimal) As Integer
        Dim retVal As Integer = -1
        Try
            retVal = BankingTransactionData.qryRENVATECBankingTransaction_InsertSplitTransaction(bankingTransactionID, excess)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return retVal
    End Function

    ''' <summary>
    ''' Updates a specified BankingTransactionDetail record with values 
    ''' listed in the BankingTransaction. Used by the Banking State Machine 
    ''' </summary>
    ''' <returns>Number of records updated</returns>
    Public Shared Function UpdateCashRecon(ByVal receiptNo As String, ByVal amountCollected As Decimal, ByVal variance As Decimal, _
                                            ByVal comment As String, ByVal bankingID As Long) As Integer
        ' The record is addressed by receipt number and banking ID; no BankingTransactionID is
        ' passed.
        Dim retVal As Integer = -1

        Try
            retVal = BankingTransactionData.qryRENVATECBankingTransaction_UpdateCashRecon(receiptNo, amountCollected, _
                                                        variance, comment, bankingID)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        Return retVal
    End Function

    ''' <summary>
    ''' Extends UpdateCashRecon with the collected flag and the head office user ID. It uses a
    ''' separate authorise query, addressed by the same receipt number and banking ID.
    ''' </summary>
    Public Shared Function UpdateCashReconAndAuthorise(ByVal receiptNo As String, ByVal amountCollected As Decimal, ByVal variance As Decimal, _
                                           ByVal comment As String, ByVal collected As Boolean, ByVal hOConfirmedByUserID As Long, ByVal bankingID As Long) As Integer
        Dim retVal As Integer = -1

        Try
            retVal = BankingTransactionData.qryRENVATECBankingTransaction_UpdateCashRecon_Authorise(receiptNo, amountCollected, _
                                                        variance, comment, collected, hOConfirmedByUserID, bankingID)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        Return retVal
    End Function

   
    Public Shared Function CheckPettyCashDeposit(ByVal transactionPettyCashID As Long) As Boolean
        ' Starts True, so when the data call throws and the policy swallows the exception, the
        ' method reports True. Otherwise it returns whatever value count holds after the data
        ' call.
        Dim count As Boolean = True
        Try
            Data.BankingTransactionData.qryRENVATECBankingTransaction_CheckPettyCashUpdate(transactionPettyCashID, count)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        Return count
    End Function

    Public Shared Function CheckPettyCashDepositExists(ByVal transactionPettyCashID As Long, Optional ByVal sqlTransaction As SqlClient.SqlTransaction = Nothing) As Boolean
        ' Starts False, the opposite default to CheckPettyCashDeposit, so a swallowed failure
        ' reads as no existing deposit.
        Dim count As Boolean = False
        Try
            Data.BankingTransactionData.qryRENVATECBankingTransaction_CheckPettyCashExists(transactionPettyCashID, count, sqlTransaction)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        Return count
    End Function

    Public Shared Function AddAndUpdatePettyCashDeposit(ByVal transactionPettyCashID As Long, Optional ByVal sqlTransaction As SqlClient.SqlTransaction = Nothing) As Integer
        Dim retVal As Integer = -1
        Try
            ' The existence check decides between update and insert, and both run on the same
            ' sqlTransaction. Because a swallowed failure in the check yields False, such a
            ' failure leads to the insert path.
            If CheckPettyCashDepositExists(transactionPettyCashID, sqlTransaction) = True Then
                retVal = Data.BankingTransactionData.qryRENVATECBankingTransaction_UpdatePettyCashDeposit(transactionPettyCashID, sqlTransaction)
            Else
                retVal = Data.BankingTransactionData.qryRENVATECBankingTransaction_InsertPettyCashDeposit(transactionPettyCashID, sqlTransaction)
            End If

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return retVal
    End Function

    Public Shared Function GetChangeFundRebank(ByVal entityID As Long, ByVal calendarDay As Date) As Double
        ' Left at 0 when the settings lookup or the query fails and the exception is swallowed.
        Dim retVal As Double

        Try
            ' The entity's banking settings supply OnlyIncludeCurrentDayTransactions, which is
            ' passed to the rebank query along with the calendar day. This adds a settings lookup
            ' to every call.
            Dim bankingSettings = BankingService.BankingSettings_ListByEntityID(entityID)
            retVal = BankingTransactionData.qryRENVATECBankingTransaction_GetChangeFundRebank_Scalar(entityID, calendarDay, bankingSettings.OnlyIncludeCurrentDayTransactions)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return retVal
    End Function

    ''' <summary>
    ''' Deletes by ID only. RemoveCashierSettlementFromBanking calls this and ignores the returned
    ''' count.
    ''' </summary>
    Public Shared Function DeleteByBankingTransaction(bankingTransactionID As Long) As Integer
        Dim retVal As Integer = -1

        Try
            retVal = BankingTransactionData.qryRENVATECBankingTransaction_DeleteByBankingTransaction(bankingTransactionID)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return retVal
    End Function

    Public Shared Function GetByTransactionCashDeposit(transactionCashDepositID As Long) As BankingTransaction
        Dim result As BankingTransaction = Nothing

        Try
            ' Same read pattern as GetBankingTransaction, but looks the record up by its cash
            ' deposit ID.
            Dim reader As IDataReader = BankingTransactionData.qryRENVATECBankingTransaction_GetByTransactionCashDeposit_Reader(transactionCashDepositID)
            Using reader

                If (reader.Read) Then
                    result = New BankingTransaction(reader)
                End If

            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return result
    End Function

    Public Shared Sub RemoveCashierSettlementFromBanking(transactionCashDepositID As Long)
        ' This method has no exception handling of its own. The lookup and the delete each apply
        ' the service policy, so a swallowed lookup failure just makes the method do nothing.
        Dim bankingTransaction = GetByTransactionCashDeposit(transactionCashDepositID)

        If bankingTransaction IsNot Nothing Then
            ' The delete runs before the expected deposit is recomputed, so the recomputation sees
            ' the state after the deletion. The refresh is skipped when BankingID is zero or less.
            DeleteByBankingTransaction(bankingTransaction.BankingTransactionID)

            'Deleting transaction may affect cash summary on Banking
            If bankingTransaction.BankingID > 0 Then BankingService.UpdateExpectedDeposit(bankingTransaction.EntityID, bankingTransaction.BankingID)
        End If
    End Sub

End Class
