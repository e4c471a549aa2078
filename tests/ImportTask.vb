Imports Brinofen.BusinessObjects
Imports Brinofen.Data

''' <summary>Runs a data import task as the task server does, on a file that the test writes.</summary>
Public Module ImportTask

    ''' <summary>Writes the file to a new folder and runs the task on it (set up further by setUp when given); returns the run's process log.</summary>
    Public Function RunImportTask(ByVal taskNameId As Integer, ByVal taskName As String, ByVal importType As ImportService.ImportType, ByVal fileText As String, Optional ByVal fileName As String = "import.csv", Optional ByVal setUp As Action(Of DataImportTask) = Nothing) As String
        Dim folder = IO.Path.Combine(IO.Path.GetTempPath(), "import-" & Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(folder)
        IO.File.WriteAllText(IO.Path.Combine(folder, fileName), fileText)
        Dim task As New DataImportTask With {.TaskNameId = taskNameId, .TaskName = taskName, .ImportType = importType,
            .AuditLogLevel = ImportService.ImportLoggingLevel.Basic, .SourceFolder = folder, .SourceFileName = fileName, .DelimitedDelimiter = ",", .DelimitedIncludesHeader = True,
            .ImportSourceType = If(fileName.EndsWith(".xml"), ImportService.ImportSourceType.Xml, ImportService.ImportSourceType.Delimited)}
        If setUp IsNot Nothing Then setUp(task)
        Return String.Join(vbLf, New ImportService(task, Nothing, New TaskController()).ExecuteDataImport().ListOfStringReference)
    End Function

End Module
