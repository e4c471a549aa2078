Imports System

Imports System.Data.SqlClient

Imports Brinofen.Data.LabourPayData

Imports Brinofen.BusinessObjects.BaseSystem

Imports Microsoft.Practices.EnterpriseLibrary
Imports Microsoft.Practices.EnterpriseLibrary.Common
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Microsoft.Practices.EnterpriseLibrary.Data.Sql
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling

Namespace Labour
Public Class LabourPayService

    Public Shared Function UpdateLabourPay(ByVal entityId As Int64, ByVal tradingDay As DateTime, ByVal employeeId As Int64, ByVal jobId As Int64, ByVal actualCost As Decimal) As Integer
        Dim affectedRows As Integer
        Try
            ' If the Service Policy handles an exception without asking for a rethrow, the failure
            ' is swallowed. The caller then gets 0, the same return value as after an update that
            ' changed no rows.
            affectedRows = qryMMSLabourPay_UpdateLabourPay(entityId, tradingDay, employeeId, jobId, actualCost)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return affectedRows
    End Function
End Class
End Namespace
