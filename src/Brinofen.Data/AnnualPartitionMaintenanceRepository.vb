Imports System.Data.SqlClient
Imports Brinofen.Common.Interfaces.Model
Imports Brinofen.Common.Interfaces

Namespace Global.Brinofen.Data

    Partial Public Class AnnualPartitionMaintenanceRepository
        Implements IAnnualPartitionMaintenanceRepository

        Public Sub RunPartitionMaintenance(
            ByVal updatePartitionScript As Object,
            Optional ByVal transaction As SqlTransaction = Nothing) Implements IAnnualPartitionMaintenanceRepository.RunPartitionMaintenance
            DataUtility.ExecuteNonQuery("AnnualPartitionMaintenance_RunPartitionMaintenance", RepositoryMapper.Parameters("updatePartitionScript", updatePartitionScript), Nothing, transaction)
        End Sub
    End Class

End Namespace
