Imports System.Data.SqlClient

Namespace Global.Brinofen.Common.Interfaces.Model

    ''' <summary>A partitioned table and the scripts that add its future partitions and drop its old ones.</summary>
    Public Class TablePurgeInfo
        Public Property TableName As String
        Public Property UpdatePartitionScript As String
        Public Property PurgePartitionScript As String
    End Class

End Namespace

Namespace Global.Brinofen.Common.Interfaces

    Public Interface IAnnualPartitionMaintenanceRepository
        Sub RunPartitionMaintenance(ByVal script As String, ByVal transaction As SqlTransaction)
    End Interface

End Namespace

Namespace Global.Brinofen.Common.Contracts

    Public Interface ITablePurgeInfoRepository
        Function GetAnnualItems() As IList(Of Interfaces.Model.TablePurgeInfo)
    End Interface

End Namespace
