Imports Brinofen.BusinessObjects
Imports Brinofen.Data

' Data import tasks as the task server runs them: the task's file, found in its source folder, read by the
' source provider and mapped, validated and imported by the classes DataImportClassSet chooses for the
' import type. Seeded rows use entity ids 350-399, other ids 3000-3499.
Public Class FileImportJobTests
    Implements MMS.Utilities.ITaskController ' as the task server's controller

    Private Shared Function Sql(ByVal text As String) As Object
        Using connection = DataUtility.CreateSqlConnection()
            connection.Open()
            Return DataUtility.CreateCommand(text, connection, Nothing, 0, CommandType.Text).ExecuteScalar()
        End Using
    End Function

    ' Writes the file to a new folder and runs the task on it; returns the run's process log.
    Private Function RunTask(ByVal importType As ImportService.ImportType, ByVal fileText As String) As String
        Dim folder = IO.Path.Combine(IO.Path.GetTempPath(), "file-import-" & Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(folder)
        IO.File.WriteAllText(IO.Path.Combine(folder, "import.csv"), fileText)
        Dim task As New DataImportTask With {.TaskNameId = 3000, .TaskName = "File import 3000", .ImportType = importType, .ImportSourceType = ImportService.ImportSourceType.Delimited,
            .AuditLogLevel = ImportService.ImportLoggingLevel.Basic, .SourceFolder = folder, .SourceFileName = "*.csv", .DelimitedDelimiter = ",", .DelimitedIncludesHeader = True}
        Return String.Join(vbLf, New ImportService(task, Nothing, Me).ExecuteDataImport().ListOfStringReference)
    End Function

    <Fact>
    Public Sub VendorFileAddsItsVendors()
        Sql("DELETE FROM Vendor WHERE VendorCode IN ('V-3000', 'V-3001')")
        Dim log = RunTask(ImportService.ImportType.Vendor, "VendorCode,VendorName,OrdersEmail" & vbLf & "V-3000,Dairy 3000,a@dairy.example" & vbLf & "V-3001,Bakery 3001,b@bakery.example" & vbLf)
        Assert.Equal("Bakery 3001,Dairy 3000", Sql("SELECT GROUP_CONCAT(VendorName ORDER BY VendorName) FROM Vendor WHERE VendorCode IN ('V-3000', 'V-3001')"))
    End Sub

    Public Sub SetStatusMsg(ByVal message As String) Implements RENVATEC.Utilities.ITaskController.SetStatusMsg
    End Sub

    Public Function IsCancelled() As Boolean Implements RENVATEC.Utilities.ITaskController.IsCancelled
        Return False
    End Function

End Class
