Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    Partial Public Class AnnualPartitionMaintenanceRepository
        Implements Brinofen.Common.Interfaces.IAnnualPartitionMaintenanceRepository

        Public Sub RunPartitionMaintenance(ByVal updatePartitionScript As Object, Optional ByVal transaction As SqlTransaction = Nothing) Implements Brinofen.Common.Interfaces.IAnnualPartitionMaintenanceRepository.RunPartitionMaintenance
            DataUtility.ExecuteNonQuery("AnnualPartitionMaintenance_RunPartitionMaintenance", RepositoryMapper.Parameters("updatePartitionScript", updatePartitionScript), Nothing, transaction)
        End Sub
    End Class

End Namespace
