' Thin shared wrappers over TransactionCashTotalData queries. Each one forwards its arguments
' together with an optional SqlTransaction. Any exception goes through the Service Policy of the
' exception handling block. When the call fails and the policy does not rethrow, the method
' returns a fallback value.
Imports System.Data.SqlClient
Imports System.Data
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling
Imports MMS.Utilities
Imports Brinofen.BusinessObjects
Imports Brinofen.Data
Imports Brinofen.Common
Imports Brinofen.Common.ExtensionMethods
Imports Brinofen.BusinessObjects.FuelManagement

Partial Public Class TransactionCashTotalService

    ''' <summary>
    ''' Returns the weekly transaction DataSet, or Nothing when the query fails under a swallowing
    ''' policy or when ServicesUtility.DataSetValid rejects the result.
    ''' </summary>
    Public Shared Function GetTransactionByWeek(ByVal entityID As Int64,
            ByVal fiscalYear As String,
            ByVal startDate As Date,
            ByVal endDate As Date,
            Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As DataSet
        Dim ds As DataSet = Nothing
        Dim isDSValid As Boolean = False
        Try
            ds = TransactionCashTotalData.qryMMSTransactionCashTotal_GetTransactionByWeek(
                            entityID,
                            fiscalYear,
                            startDate,
                            endDate,
                            "table0",
                            Nothing,
                            transaction,
                            0,
                            False)
        Catch ex As Exception
            ' When HandleException returns True the exception is rethrown; otherwise ds stays
            ' Nothing, and the validity check below makes the method return Nothing.
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        If (ServicesUtility.DataSetValid(ds)) Then
            'i.e. a dataset was returned with one or more tables and one or more rows are in the first table...
            isDSValid = True
        End If
        If isDSValid = True Then
            Return ds
        Else
            'returns null...
            Return Nothing

        End If
    End Function

    ''' <summary>
    ''' Inserts a cash total row through the POS scalar query and returns the scalar value as the
    ''' new ID.
    ''' </summary>
    Public Shared Function Insert( _
                ByVal entityID As Int64, _
                ByVal entityTypeID As Int64, _
                ByVal ownerEntityID As Int64, _
                ByVal fiscalYear As String, _
                ByVal startDate As DateTime, _
                ByVal endDate As DateTime, _
                ByVal periodNo As Integer, _
                ByVal gST As Double, _
                Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Int64
        ' The result stays -1 when the insert throws and the policy swallows the exception, so
        ' callers can test for that value.
        Dim newID As Int64 = -1
        Try
            newID = TransactionCashTotalData.qryMMSTransactionCashTotal_Insert_POS_Scalar( _
            entityID, _
            entityTypeID, _
            ownerEntityID, _
            fiscalYear, _
            startDate, _
            endDate, _
            periodNo, _
            gST,
            transaction)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return newID
    End Function

End Class
