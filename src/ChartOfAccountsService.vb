' Lists general ledger accounts for an entity, filtered by an account usage mask, through two
' static methods that differ only in which data query they read. Each method builds a
' GLAccountList from the reader and returns it as a List. ChartOfAccountsServiceWrapper exposes
' both through IChartOfAccountsService and converts its Long entity ID and AccountUsage value into
' the Integer arguments the static methods take.
Imports Brinofen.BusinessObjects
Imports Brinofen.Data
Imports Brinofen.Services.Interfaces
Imports System.Data.SqlClient
Imports Brinofen.Common
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling

Public Class ChartOfAccountsService
    Public Shared Function ListAccountsByMxUsageWithDefaults(entityId As Integer, mxAccountUsageMask As Integer) As List(Of GLAccount)
        Dim list As GLAccountList = Nothing
        Try
            Using dr As IDataReader = AccountingData.qryMMSChartOfAccounts_ListAllWithDefaults_Reader(entityId, mxAccountUsageMask, Nothing)
                list = New GLAccountList(dr)
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        ' If reading fails and the policy swallows the error, the list stays Nothing and callers
        ' get an empty list instead.
        Return If(list Is Nothing, New List(Of GLAccount)(), list.ToList())
    End Function

    Public Shared Function ListAccountsByMxUsageWithDefaultsByEntityId(entityId As Integer, mxAccountUsageMask As Integer) As List(Of GLAccount)
        Dim list As GLAccountList = Nothing
        Try
            Using dr As IDataReader = AccountingData.qryMMSChartOfAccounts_ListAllWithDefaultsByEntityId_Reader(entityId, mxAccountUsageMask, Nothing)
                list = New GLAccountList(dr)
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return If(list Is Nothing, New List(Of GLAccount)(), list.ToList())
    End Function
End Class

Public Class ChartOfAccountsServiceWrapper
    Implements IChartOfAccountsService

    Public Function ListAccountsByMxUsageWithDefaults(entityId As Long, accountUsage As AccountUsage) As IEnumerable(Of GLAccount) Implements IChartOfAccountsService.ListAccountsByMxUsageWithDefaults
        ' The AccountUsage value is passed as its underlying integer, which the static method uses
        ' as the usage mask.
        Return ChartOfAccountsService.ListAccountsByMxUsageWithDefaults(CInt(entityId), CInt(accountUsage))
    End Function

    Public Function ListAccountsByMxUsageWithDefaultsByEntityId(entityId As Long, accountUsage As AccountUsage) As IEnumerable(Of GLAccount) Implements IChartOfAccountsService.ListAccountsByMxUsageWithDefaultsByEntityId
        Return ChartOfAccountsService.ListAccountsByMxUsageWithDefaultsByEntityId(CInt(entityId), CInt(accountUsage))
    End Function
End Class
