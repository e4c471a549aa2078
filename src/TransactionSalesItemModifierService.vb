' Wraps the sales item modifier stored procedures, which link a sales item to a parent item and
' check either side of that link. Each call can join a caller's SqlTransaction. Exceptions go
' through the "Service Policy" exception policy and are rethrown only when it says so.
Imports MMS.Utilities.Data
Imports MMS.Utilities
Imports Brinofen.Data
Imports System.Data.SqlClient

Public Class TransactionSalesItemModifierService

	Public Shared Function Insert(ByVal transactionSalesItemId As Long, ByVal parentId As Long, _
																Optional ByVal transaction As SqlTransaction = Nothing) As Integer
		Dim returnValue As Integer = -1
		Try
			' Returns -1 when the policy swallows an exception.
			returnValue = TransactionSalesItemModifierData.qryMMSTransactionSalesItemModifier_Insert(transactionSalesItemId, parentId, transaction)
		Catch ex As Exception
			If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
				Throw
			End If
		End Try
		Return returnValue
	End Function

	Public Shared Function IsChildInModifier(ByVal transactionSalesItemID As Long, ByRef parentID As Long, _
																Optional ByVal transaction As SqlTransaction = Nothing) As Boolean
		Try
			TransactionSalesItemModifierData.qryMMSTransactionSalesItemModifier_IsChild(transactionSalesItemID, parentID, transaction)
		Catch ex As Exception
			If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
				Throw
			End If
		End Try

		' parentID is filled by the data call through ByRef. Only a positive value counts as a
		' child; 0 or a negative value returns False.
		If parentID > 0 Then
			Return True
		Else
			Return False
		End If
	End Function

   ' MX-5304
   Public Shared Function IsParentInModifier(ByVal transactionSalesItemID As Long, _
                                             Optional ByVal transaction As SqlTransaction = Nothing) As Boolean
       ' Starts at 0, so a swallowed exception reports False.
       Dim isParent As Long = 0
       Try
           isParent = TransactionSalesItemModifierData.qryMMSTransactionSalesItemModifier_IsParent_Scalar(transactionSalesItemID, transaction)
       Catch ex As Exception
           If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
               Throw
           End If
       End Try

       ' Any nonzero scalar, including a negative one, reports the item as a parent.
       If isParent <> 0 Then
           Return True
       Else
           Return False
       End If
   End Function

End Class
