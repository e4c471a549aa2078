Imports System.Data.SqlClient

Namespace Global.Brinofen.Common.Interfaces

    Public Interface IAnnualPartitionMaintenanceRepository
        Sub RunPartitionMaintenance(ByVal updatePartitionScript As Object, Optional ByVal transaction As SqlTransaction = Nothing)
    End Interface

End Namespace
