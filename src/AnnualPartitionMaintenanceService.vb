' Runs yearly partition upkeep for each table listed by the purge-info repository. For each table
' it runs that table's update script and then its purge script through the maintenance repository,
' with an audit entry before and after. Both repositories are resolved from the IoC container at
' the start of each run and kept in fields. A cancellation request stops the loop before the next
' table. A failure on one table is logged, and the loop moves on.
Imports Brinofen.Common.Interfaces.Model

Public Class AnnualPartitionMaintenanceService

#Region "Fields"
    Private _annualPartitionMaintenanceRepo As Common.Interfaces.IAnnualPartitionMaintenanceRepository
    Private _tablePurgeInfoRepo As Common.Contracts.ITablePurgeInfoRepository
#End Region

#Region "Methods"
    Public Function RunAnnualPartitionMaintenance(taskController As MMS.Utilities.ITaskController) As Integer
        ' Both repositories are resolved again on every call, so the fields always hold the
        ' instances from the most recent run.
        _annualPartitionMaintenanceRepo = Common.IoC.Resolve(Of Common.Interfaces.IAnnualPartitionMaintenanceRepository)()
        _tablePurgeInfoRepo = Common.IoC.Resolve(Of Common.Contracts.ITablePurgeInfoRepository)()

        Dim annualItems As IList(Of TablePurgeInfo) = _tablePurgeInfoRepo.GetAnnualItems()

        For Each item As TablePurgeInfo In annualItems
            ' Cancellation is checked only between tables, so a table whose scripts have started
            ' runs through to completion or failure.
            If taskController.IsCancelled Then Exit For

            Try
                LogMessage(item, "Table Partition Maintenance is started.")

                'Run update partition routines
                taskController.SetStatusMsg(String.Format("Update partition scheme for table {0} via script {1}", item.TableName, item.UpdatePartitionScript))
                ' The update script runs before the purge script. If it throws, that table's purge
                ' script is skipped and no "finished" audit entry is written.
                _annualPartitionMaintenanceRepo.RunPartitionMaintenance(item.UpdatePartitionScript, Nothing)

                'Purge old partitions
                taskController.SetStatusMsg(String.Format("Purge partition scheme for table {0} via script {1}", item.TableName, item.PurgePartitionScript))
                _annualPartitionMaintenanceRepo.RunPartitionMaintenance(item.PurgePartitionScript, Nothing)

                LogMessage(item, "Table Partition Maintenance is finished.")
            Catch ex As Exception
                'Log the error and skip to the next table.
                MMS.Utilities.MxLogger.LogError(MMS.Utilities.MxLogger.LogCategory.Database, String.Format("Error occured when running table partition maintenance job for table: {0} exception: {1}", item.TableName, ex.ToString()))
            End Try
        Next
    End Function

    ''' <summary>
    ''' Writes a system-task audit entry whose text is the given message followed by the table name
    ''' and both script names.
    ''' </summary>
    Private Shared Sub LogMessage(tableInfo As TablePurgeInfo, message As String)
        AuditService.Audit(New AuditableItem(AuditService.GetStandardAuditItem(BusinessObjects.AuditItem.AuditCategory.SystemTask,
                                                            BusinessObjects.AuditItem.AuditEvent.TablePartitionMaintenanceTask,
                                                            "Table Partition Maintenance",
                                                            String.Format("{0} Table: {1}, Add Future Partitions Script: {2}, Drop old Partitions Script: {3}", message, tableInfo.TableName, tableInfo.UpdatePartitionScript, tableInfo.PurgePartitionScript),
                                                            transaction:=Nothing), Nothing), False, Nothing)
    End Sub

#End Region

End Class
