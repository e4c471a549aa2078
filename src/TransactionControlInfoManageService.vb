' Passes transaction control info filters and edits to the data layer and wraps the results. The
' two list methods build typed lists from a data reader, which is disposed once the list is made.
' Update and delete send selected fields of a TransactionControlInfoManage and return the data
' call's integer. Errors go through the "Service Policy" exception policy, and an absorbed error
' leaves the method's starting value of Nothing or -1.
Imports System.Data
Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects
Imports Brinofen.Data
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling

Public Class TransactionControlInfoManageService

#Region " SQL Queries Generated via POCO Template "

	''' <summary>
	''' Every filter is handed to the reader query unchanged, so how empty or zero values filter is
	''' decided by that query, not here.
	''' </summary>
	Public Shared Function ListTransactionControlInfo(
			ByVal controlInfoID As Long,
			ByVal entityID As Long,
			ByVal transactionDate As Date,
			ByVal clerkName As String,
			ByVal userName As String) _
			As TransactionControlInfoManageList

		Dim returnValue As TransactionControlInfoManageList = Nothing

		Try
			Using reader As IDataReader = TransactionControlInfoManageData.qryRENVATECTransactionControlInfo_Manage_List_Reader(
				controlInfoID,
				entityID,
				transactionDate,
				clerkName,
				userName,
				Nothing)
				returnValue = New TransactionControlInfoManageList(reader)
			End Using

		Catch ex As Exception
			If ExceptionPolicy.HandleException(ex, "Service Policy") Then
				Throw
			End If
		End Try

		Return returnValue

	End Function

	''' <summary>
	''' Lists all clerks based on filtered list from List Transaction Control Info.
	''' </summary>
	Public Shared Function ListClerk(
			ByVal controlInfoID As Long,
			ByVal entityID As Long,
			ByVal transactionDate As Date) _
			As TransactionControlInfoManageClerkList

		' Uses the same reader-to-list pattern as ListTransactionControlInfo, but without the
		' clerk name and user name filters.
		Dim returnValue As TransactionControlInfoManageClerkList = Nothing

		Try
			Using reader As IDataReader = TransactionControlInfoManageData.qryRENVATECTransactionControlInfo_Manage_ListClerk_Reader(
				controlInfoID,
				entityID,
				transactionDate,
				Nothing)
				returnValue = New TransactionControlInfoManageClerkList(reader)
			End Using

		Catch ex As Exception
			If ExceptionPolicy.HandleException(ex, "Service Policy") Then
				Throw
			End If
		End Try

		Return returnValue

	End Function

	''' <summary>
	''' Only the listed properties reach the update, and any other field of the object is ignored.
	''' Returns -1 when an absorbed exception stopped the call.
	''' </summary>
	Public Shared Function UpdateTransactionControlInfo(ByVal transactionControlInfoManage As TransactionControlInfoManage) As Integer

		Dim returnValue As Integer = -1

		Try
			With transactionControlInfoManage
				returnValue = TransactionControlInfoManageData.qryRENVATECTransactionControlInfo_Manage_Update(
					.TransactionControlInfoID,
					.TransactionDate,
					.ClerkID,
					.ClerkName,
					.ControlInfoAmount,
					.ControlInfoCount,
					.UserName,
					.EntityID,
					Nothing,
					0,
					False)
			End With

		Catch ex As Exception
			If ExceptionPolicy.HandleException(ex, "Service Policy") Then
				Throw
			End If
		End Try

		Return returnValue

	End Function

	Public Shared Function DeleteTransactionControlInfo(ByVal transactionControlInfoManage As TransactionControlInfoManage) As Integer

		Dim returnValue As Integer = -1

		Try
			With transactionControlInfoManage
				' Only TransactionControlInfoID and UserName are sent; the rest of the object
				' plays no part in the delete.
				returnValue = TransactionControlInfoManageData.qryRENVATECTransactionControlInfo_Manage_Delete(
					.TransactionControlInfoID,
					.UserName,
					Nothing,
					0,
					False)
			End With

		Catch ex As Exception
			If ExceptionPolicy.HandleException(ex, "Service Policy") Then
				Throw
			End If
		End Try

		Return returnValue

	End Function
#End Region

End Class
