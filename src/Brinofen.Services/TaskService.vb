Imports Brinofen.BusinessObjects
Imports Brinofen.Data

''' <summary>The scheduled tasks of the server manager.</summary>
Public Class TaskService

    ''' <summary>The data import tasks of the task (all data import tasks for 0).</summary>
    Public Shared Function GetDataImports(ByVal taskID As Long) As List(Of DataImportTask)
        Dim tasks As New List(Of DataImportTask)
        Using reader As IDataReader = TaskData.qryMMSTask_ListDataImports_Reader(taskID)
            While reader.Read()
                tasks.Add(New DataImportTask(reader))
            End While
        End Using
        Return tasks
    End Function

End Class
