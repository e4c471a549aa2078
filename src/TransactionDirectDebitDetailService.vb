Imports RENVATEC.Utilities
Imports Brinofen.Common
Imports Brinofen.Data
Imports Brinofen.Data.TransactionDirectDebitData
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling
Imports System.Data.SqlClient
Imports System.Data

''' <summary>
''' Shared-only service for direct debit detail rows. Each method forwards to one query and sends
''' exceptions through "Service Policy". It rethrows only when the policy says so.
''' </summary>
Public Class TransactionDirectDebitDetailService

#Region "Constructor Logic"

#End Region

#Region "Declarations"

#End Region

#Region "Constants"

#End Region

#Region "Properties"

#End Region

#Region "Methods"

    ''' <summary>
    ''' Select Transaction Direct Debit Detail Records from the RENVATECTransactionDirectDebitDetail table
    ''' </summary>
    ''' <param name="id">RENVATECTransactionDirectDebitTotal ID for the headers to select details for</param>
    ''' <returns>Dataset from procedure</returns>
    Public Shared Function ListByTotalID(ByVal id As Long) As DataSet
        Dim data As DataSet = Nothing
        Try
            data = qryRENVATECTransactionDirectDebitDetail_ListByTransactionDirectDebitTotalID(id)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        ' A DataSet that fails DataSetValid becomes Nothing, so callers check for Nothing rather
        ' than for empty tables.
        If (ServicesUtility.DataSetValid(data)) Then
            Return data
        End If
        Return Nothing
    End Function
	
	''' <summary>
	''' Returns the query's result unchanged. -1 stays only when the policy swallowed an exception.
	''' </summary>
	Public Shared Function InsertFromDetails(ByVal transactionDirectDebitTotalID As Long, ByVal feeID As Long) As Integer
        Dim Result As Integer = -1
        Try
            Result = qryRENVATECTransactionDirectDebitDetail_Insert_FromDetails(transactionDirectDebitTotalID, feeID)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return Result
    End Function
	
    ''' <summary>
    ''' Select Transaction Direct Debit Detail Records from the RENVATECTransactionDirectDebitDetail joined to RENVATECClientDirectDebit on FeeID with a fee type description.
    ''' </summary>
    ''' <param name="transactionDirectDebitTotalID">RENVATECTransactionDirectDebitTotal ID for the headers to select details for</param>
    ''' <returns>Dataset from procedure</returns>
    Public Shared Function ListByTotalID_WithFeeType(ByVal transactionDirectDebitTotalID As Long) As DataSet
        Dim data As DataSet = Nothing
        Try
            data = qryRENVATECTransactionDirectDebitDetail_ListByTransactionDirectDebitTotalID_WithFeeType(transactionDirectDebitTotalID)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        If (ServicesUtility.DataSetValid(data)) Then
            Return data
        End If
        Return Nothing
    End Function


    ''' <summary>
    ''' Update information in the RENVATECTransactionDirectDebitDetail table
    ''' </summary>
    ''' <param name="id">ID for record to update</param>
    ''' <param name="approved">Set as approved (0 or 1)</param>
    ''' <param name="void">Set as void (0 or 1)</param>
    ''' <returns>integer value specifying the number of rows affected in the database</returns>
    Public Shared Function Update(ByVal id As Long, ByVal approved As Integer, ByVal void As Integer) As Integer
        Dim Result As Integer = -1
        Try
            ' -1 stays only when an exception was swallowed. That lets callers tell a failure
            ' apart from 0 rows affected, which means no detail has this id.
            Result = qryRENVATECTransactionDirectDebitDetail_Update(id, approved, void)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return Result
    End Function

    ''' <summary>
    ''' Update information in the RENVATECTransactionDirectDebitDetail table
    ''' </summary>
    ''' <param name="id">RENVATECTransactionDirectDebitTotalID for record to update</param>
    ''' <param name="approved">Set as approved (0 or 1)</param>
    ''' <param name="void">Set as void (0 or 1)</param>
    ''' <returns>integer value specifying the number of rows affected in the database</returns>
    Public Shared Function UpdateAll(ByVal id As Long, ByVal approved As Integer, ByVal void As Integer) As Integer
        Dim Result As Integer = -1
        Try
            ' Here id is the total ID, so approved and void are set on every detail under that
            ' total in one call. Update, by contrast, takes a single detail ID.
            Result = qryRENVATECTransactionDirectDebitDetail_UpdateAll(id, approved, void)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return Result
    End Function

    ''' <summary>
    ''' Select Transaction Direct Debit Detail Records from the RENVATECTransactionDirectDebitDetail for file output
    ''' </summary>
    ''' <param name="transactionDirectDebitTotalID">RENVATECTransactionDirectDebitTotal ID for the headers to select details for</param>
    ''' <returns>Dataset from procedure</returns>
    Public Shared Function ListForFileOutput(ByVal transactionDirectDebitTotalID As Long) As DataSet
        Dim data As DataSet = Nothing
        Try
            data = qryRENVATECTransactionDirectDebitDetail_ListForFileOutput(transactionDirectDebitTotalID)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        If (ServicesUtility.DataSetValid(data)) Then
            Return data
        End If
        Return Nothing
    End Function

#End Region

End Class
