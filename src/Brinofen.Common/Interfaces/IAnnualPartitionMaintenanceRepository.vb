Imports System.Data.SqlClient
Imports Brinofen.Common.Interfaces.Model

Namespace Global.Brinofen.Common.Interfaces

    Public Interface IAnnualPartitionMaintenanceRepository
        Sub RunPartitionMaintenance(ByVal updatePartitionScript As Object, Optional ByVal transaction As SqlTransaction = Nothing)
    End Interface

End Namespace
