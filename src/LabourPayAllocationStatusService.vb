' Loads and saves labour pay allocation status records through the data layer. Two lookups each
' read a single record, one by id and one by entity, and Save chooses between update and insert
' from the item's id. Each method routes exceptions through the "Service Policy"; a swallowed
' error makes a lookup return Nothing and makes Save return silently.
Imports System.Data.SqlClient
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling
Imports Brinofen.Data
Imports Brinofen.BusinessObjects.Labour
Imports Brinofen.Services.Interfaces.Labour
Imports System.Data

Public Class LabourPayAllocationStatusService
    Implements ILabourPayAllocationStatusService

    Public Function GetById(ByVal id As Long) As BusinessObjects.Labour.LabourPayAllocationStatus Implements Interfaces.Labour.ILabourPayAllocationStatusService.GetById
        Dim result As LabourPayAllocationStatus = Nothing

        Try
            Using reader As IDataReader = LabourPayAllocationStatusData.qryLabourPayAllocationStatus_GetById_Reader(id)

                ' Only the first row is read; when there is no row the method returns Nothing.
                If reader.Read() Then
                    result = New LabourPayAllocationStatus(reader)
                End If

            End Using

        Catch ex As System.Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return result
    End Function

    Public Sub Save(ByVal item As BusinessObjects.Labour.LabourPayAllocationStatus) Implements Interfaces.Labour.ILabourPayAllocationStatusService.Save

        Try
            ' ProcessTime is set to local time on the item before the database call, so it changes
            ' even if the save then fails.
            item.ProcessTime = DateTime.Now

            ' A positive id means the record already exists; the update call is given EntityId
            ' rather than this id.
            If item.LabourPayAllocationStatusId > 0 Then
                LabourPayAllocationStatusData.qryLabourPayAllocationStatus_Update(item.EntityId, item.PayAllocationStatus, item.ProcessTime)
            Else
                Dim result As Long = 0
                LabourPayAllocationStatusData.qryLabourPayAllocationStatus_Insert(item.EntityId, item.PayAllocationStatus, item.ProcessTime, result)

                ' If the insert leaves result at 0, the item still counts as new, and the next
                ' Save inserts it again.
                item.LabourPayAllocationStatusId = result
            End If

        Catch ex As System.Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

    End Sub

    Public Function GetByEntityId(entityId As Long) As LabourPayAllocationStatus Implements ILabourPayAllocationStatusService.GetByEntityId
        Dim result As LabourPayAllocationStatus = Nothing

        Try
            Using reader As IDataReader = LabourPayAllocationStatusData.qryLabourPayAllocationStatus_GetByEntityId_Reader(entityId)

                ' As in GetById, only the first row for the entity is used.
                If reader.Read() Then
                    result = New LabourPayAllocationStatus(reader)
                End If

            End Using

        Catch ex As System.Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return result
    End Function
End Class
