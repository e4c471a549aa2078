' Starts an employee export for a single entity by handing a one-entity list and a one-export list
' to the shared XSLT export runner, with the export definition looked up by its configured name.
Imports Brinofen.BusinessObjects
Imports MMS.Utilities
Imports Brinofen.Configuration

Public Class InTouchExportService
    Public Shared Sub ExportEmployees(ByVal entityID As Long, ByVal ExecutingUser As BusinessUser, ByVal TaskController As ITaskController)
        Dim ExportEntities As New List(Of Long)
        ExportEntities.Add(entityID)
        Dim ExportIDs As New List(Of Long)
        ExportIDs.Add(XSLTService.SelectByName(MxAppSettings.InTouchEmployeeExportManagerName))
        ' Apart from the display name and the configured server directory, every constructor
        ' argument is false, zero, an empty string, Nothing or Now.
        Dim ExportTask As XSLTExportTask = New XSLTExportTask(0, "InTouch Employee Export", "",
                                                              MxAppSettings.InTouchEmployeeExportServerDir,
                                                              False, False, 0, "", False, "", False, "", False, "", False, False, False, False, Now, Now, False, False, 0, "", False, "", False, False, False, 0, 0, 0, 0, False, 0, 0, 0, 0, False, String.Empty,
                                                              False, False, 0, 0, "", False, False, False, String.Empty, 0, Nothing, 0, 0, False)
        XSLTService.ExecuteXSLTExportAsync(ExportTask, ExportIDs, ExportEntities, ExecutingUser, TaskController)
    End Sub

End Class
