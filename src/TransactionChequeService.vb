' Wraps the cheque data calls for a cash deposit, turning their DataSets and readers into keys,
' totals, business objects or lists. Every method routes a failure through the "Service Policy"
' exception policy and rethrows only when that policy asks. Otherwise the exception is absorbed
' and the method returns its starting value, such as -1, 0.0 or Nothing. Insert and
' InsertWithValues read the new key from the first row's KeyColumn, while Update and Delete pass
' the data call's integer result straight back.
Imports Brinofen.BusinessObjects
Imports Brinofen.Data
Imports System.Data.SqlClient
Imports RENVATEC.Utilities
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling

Public Class TransactionChequeService
	''' <summary>
	''' Creates a cheque row linked only to the cash deposit. Returns -1 when the call yields no
	''' first row, otherwise the KeyColumn value.
	''' </summary>
	Public Shared Function Insert(ByVal transactionCashDeposit As Long) As Long
		Dim ds As DataSet = Nothing
		Try
			ds = TransactionChequeData.qryRENVATECTransactionCheque_Insert(transactionCashDeposit, "table0", Nothing, Nothing, 0, False)
		Catch ex As Exception
			' A False result from HandleException swallows the error and leaves ds as Nothing, so
			' the method falls through to its no-row handling.
			If ExceptionPolicy.HandleException(ex, "Service Policy") Then
				Throw
			End If
		End Try

		' -1 marks "no row returned", keeping it apart from a key read from the row below.
		Dim returnValue As Long = -1
		Dim FirstRow As DataRow = Brinofen.Services.ServicesUtility.GetFirstRow(ds)
		If (FirstRow IsNot Nothing) Then
			returnValue = MxDataUtility.LongValue(FirstRow.Item("KeyColumn"), 0)
		End If
		Return returnValue
	End Function

	''' <summary>
	''' Follows the same flow as Insert but supplies the bank, cheque number, amount and comments at
	''' creation, so no separate Update call is needed.
	''' </summary>
	Public Shared Function InsertWithValues(ByVal transactionCashDeposit As Long, ByVal bank As String, ByVal chequeNumber As Long, ByVal totalAmount As Double, ByVal comments As String) As Long
		Dim ds As DataSet = Nothing
		Try
			ds = TransactionChequeData.qryRENVATECTransactionCheque_InsertWithValues(transactionCashDeposit, bank, chequeNumber, totalAmount, comments, "table0", Nothing, Nothing, 0, False)
		Catch ex As Exception
			If ExceptionPolicy.HandleException(ex, "Service Policy") Then
				Throw
			End If
		End Try

		Dim returnValue As Long = -1
		Dim FirstRow As DataRow = Brinofen.Services.ServicesUtility.GetFirstRow(ds)
		If (FirstRow IsNot Nothing) Then
			returnValue = MxDataUtility.LongValue(FirstRow.Item("KeyColumn"), 0)
		End If
		Return returnValue
	End Function

	''' <summary>
	''' The row is picked by cheque.TransactionChequeID. The result is whatever the update call
	''' returns, or -1 when a swallowed exception stopped it.
	''' </summary>
	Public Shared Function Update(ByVal cheque As Brinofen.BusinessObjects.TransactionCheque) As Integer
		Dim returnValue As Integer = -1
		Try
			returnValue = TransactionChequeData.qryRENVATECTransactionCheque_Update(cheque.TransactionChequeID, cheque.Bank, cheque.ChequeNumber, cheque.TotalAmount, cheque.Comments, Nothing, 0, False)
		Catch ex As Exception
			If ExceptionPolicy.HandleException(ex, "Service Policy") Then
				Throw
			End If
		End Try

		Return returnValue
	End Function

	''' <summary>
	''' Returns the delete call's integer result, or -1 if the policy absorbed a failure.
	''' </summary>
	Public Shared Function Delete(ByVal id As Long) As Integer
		Dim returnValue As Integer = -1
		Try
			returnValue = TransactionChequeData.qryRENVATECTransactionCheque_Delete(id, Nothing, 0, False)
		Catch ex As Exception
			If ExceptionPolicy.HandleException(ex, "Service Policy") Then
				Throw
			End If
		End Try

		Return returnValue
	End Function

       ''' <summary>
       ''' Sums the cheques for one deposit through a query that returns a TotalAmount column. An
       ''' empty result or an absorbed error gives 0.0, so callers cannot tell "no cheques" from a
       ''' failed read.
       ''' </summary>
       Public Shared Function GetTotalByTransactionCashDepositID(ByVal transactionCashDepositID As Long) As Double
           Dim returnValue As Double

           Dim ds As DataSet = Nothing

           Try
               ds = TransactionChequeData.qryRENVATECTransactionCheque_GetTotalByTransactionCashDepositID(transactionCashDepositID, "table0", Nothing, Nothing, 0, False)
           Catch ex As Exception
               If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                   Throw
               End If
           End Try

           returnValue = 0.0
           Dim FirstRow As DataRow = ServicesUtility.GetFirstRow(ds)
           If (FirstRow IsNot Nothing) Then
               returnValue = MxDataUtility.DoubleValue(FirstRow("TotalAmount"), 0.0)
           End If

           Return returnValue
       End Function

	''' <summary>
	''' Reads at most one row. Nothing means either no match or an absorbed error, and the Using
	''' block disposes the reader even when construction throws.
	''' </summary>
	Public Shared Function GetById(ByVal id As Long) As TransactionCheque
		Dim returnValue As TransactionCheque = Nothing

		Try
			Using reader As IDataReader = TransactionChequeData.qryRENVATECTransactionCheque_GetByID_Reader(id, Nothing)
				If (reader.Read()) Then
					returnValue = New TransactionCheque(reader, True)
				End If
			End Using
		Catch ex As Exception
			If ExceptionPolicy.HandleException(ex, "Service Policy") Then
				Throw
			End If
		End Try

		Return returnValue
	End Function

	''' <summary>
	''' The list must consume the reader in its constructor, because the reader is disposed as soon
	''' as the Using block ends. Nothing comes back only if an exception is absorbed.
	''' </summary>
	Public Shared Function ListByTransactionCashDepositID(ByVal transactionCashDeposit As Long) As TransactionChequeList
		Dim returnValue As TransactionChequeList = Nothing

		Try
			Using reader As IDataReader = TransactionChequeData.qryRENVATECTransactionCheque_ListByTransactionCashDepositID_Reader(transactionCashDeposit, Nothing)
				returnValue = New TransactionChequeList(reader)
			End Using
		Catch ex As Exception
			If ExceptionPolicy.HandleException(ex, "Service Policy") Then
				Throw
			End If
		End Try

		Return returnValue
	End Function

       ''' <summary>
       ''' Returns the raw DataSet instead of a typed list, and returns Nothing whenever
       ''' ServicesUtility.DataSetValid rejects it.
       ''' </summary>
       Public Shared Function GetByTransactionCashDepositID(ByVal transactionCashDepositID As Long) As DataSet
           Dim returnValue As DataSet

           Dim ds As DataSet = Nothing

           Try
               ds = TransactionChequeData.qryRENVATECTransactionCheque_ListByTransactionCashDepositID(transactionCashDepositID, "table0", Nothing, Nothing, 0, False)
           Catch ex As Exception
               If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                   Throw
               End If
           End Try

           If ServicesUtility.DataSetValid(ds) Then
               returnValue = ds
           Else
               returnValue = Nothing
           End If

           Return returnValue
       End Function
End Class
