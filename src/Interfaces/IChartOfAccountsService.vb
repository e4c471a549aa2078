Imports Brinofen.BusinessObjects
Imports Brinofen.Common

Namespace Interfaces
    Public Interface IChartOfAccountsService
        ''' <summary>
        ''' Both members list GLAccount by store and AccountUsage with identical signatures, so only
        ''' their names tell them apart.
        ''' </summary>
        Function ListAccountsByMxUsageWithDefaults(entityId As Long, accountUsage As AccountUsage) As IEnumerable(Of GLAccount)
        Function ListAccountsByMxUsageWithDefaultsByEntityId(entityId As Long, accountUsage As AccountUsage) As IEnumerable(Of GLAccount)
    End Interface
End Namespace
