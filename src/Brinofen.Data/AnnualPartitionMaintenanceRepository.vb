Imports System.Data.SqlClient
Imports Brinofen.Common.Interfaces

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Instance implementation of IAnnualPartitionMaintenanceRepository with no fields. One
    ''' instance can therefore serve any number of calls.
    ''' </summary>
    Public Class AnnualPartitionMaintenanceRepository
        Implements IAnnualPartitionMaintenanceRepository

        ''' <summary>Runs one table's partition script (TablePurgeInfo's update or purge script).</summary>
        Public Sub RunPartitionMaintenance(ByVal script As String, ByVal transaction As SqlTransaction) Implements IAnnualPartitionMaintenanceRepository.RunPartitionMaintenance
            ' The whole script text goes as a single @script value to a fixed procedure. The
            ' caller's required transaction is passed through so the call can join the caller's
            ' transaction.
            DataUtility.ExecuteNonQuery("AnnualPartitionMaintenance_RunPartitionMaintenance", {New SqlParameter("@script", script)}, Nothing, transaction)
        End Sub

    End Class

End Namespace
