' Wraps the data-layer calls for cash count detail rows: inserting or updating one denomination's
' loose count, roll count and total, and reading every detail of a cash count into a list. Insert
' requires a SqlTransaction so the row joins the caller's unit of work, while Update takes one
' only optionally. Each method routes exceptions to the "Service Policy" handler and returns a
' sentinel when the policy does not rethrow.
Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling

Public Class TransactionCashCountDetailService
    Public Shared Function Insert(ByVal transactionCashCountID As Long, _
        ByVal denominationCode As String, _
        ByVal loose As Integer, _
        ByVal rolls As Integer, _
        ByVal total As Double, _
        ByVal transaction As SqlTransaction) As Integer

        ' Stays -1 when the data call fails and the policy swallows the error, so callers can tell
        ' a failed insert from a real row count.
        Dim insertedCount As Integer = -1
        Try
            insertedCount = Brinofen.Data.TransactionCashCountData.qryRENVATECTransactionCashCountDetail_Insert( _
                transactionCashCountID, denominationCode, loose, rolls, total, transaction, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return insertedCount
    End Function

    Public Shared Function Update(ByVal transactionCashCountID As Long, _
         ByVal denominationCode As String, _
         ByVal loose As Integer, _
         ByVal rolls As Integer, _
         ByVal total As Double, _
         Optional ByVal transaction As SqlTransaction = Nothing) As Integer

        Dim rowCount As Integer = -1
        Try
            ' Uses the caller's SqlTransaction when one is given, as Insert does.
            rowCount = Brinofen.Data.TransactionCashCountData.qryRENVATECTransactionCashCountDetail_Update( _
                transactionCashCountID, denominationCode, loose, rolls, total, transaction, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return rowCount
    End Function

    Public Shared Function GetTransactionCashCountDetailList(ByVal transactionCashCountID As Long) _
        As CashCountDetailList

        Dim cashCountDetailList As CashCountDetailList = Nothing
        Try
            Using reader As IDataReader = _
                Brinofen.Data.TransactionCashCountData.qryRENVATECTransactionCashCountDetail_Select_Reader( _
                transactionCashCountID, Nothing)

                ' The Using block closes the reader as soon as this constructor returns, so the
                ' list must take everything it needs while it is being built.
                cashCountDetailList = New CashCountDetailList(reader, True)
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return cashCountDetailList
    End Function

End Class
