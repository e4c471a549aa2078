Imports System.IO
Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.PollPos.Settings
Imports Brinofen.Data

Namespace ProductManager.PriceUpdate.POS
    ''' <summary>
    ''' Pushes price updates to one store's POS: runs the program's XSLT export tasks for the store,
    ''' then sends the files, and any command, to the store through its session commands.
    ''' </summary>
    Public MustInherit Class POSPriceUpdaterBase

        Private ReadOnly _entityId As Long
        Private ReadOnly _registerType As RegisterType

        Protected Sub New(ByVal entityId As Long, ByVal registerType As RegisterType)
            _entityId = entityId
            _registerType = registerType
        End Sub

        Public MustOverride Function UpdateAllPrices(ByVal entityId As Long) As Boolean

        Public MustOverride Function UpdatePrices(ByVal entityId As Long, ByVal salesItemIDs As List(Of Long)) As Boolean

        ''' <summary>
        ''' Runs, for the store, the export of the XSLT export task that managerTask's description
        ''' names, the export being the one that exportTask's description names, stamped with
        ''' exportTime. Hands back the file written, the task's server folder it was written to and
        ''' the task's target folder on the store.
        ''' </summary>
        Protected Sub RunExport(Of TManagerTask, TExportTask)(ByVal managerTask As TManagerTask, ByVal exportTask As TExportTask, ByVal exportTime As Date, ByRef exportFileName As String, ByRef sourceFolder As String, ByRef targetFolder As String)
            Dim taskName As String = EnumUtils(Of TManagerTask).GetDescription(managerTask)
            Dim exportName As String = EnumUtils(Of TExportTask).GetDescription(exportTask)

            Dim task As XSLTExportTask = Nothing
            Using reader As IDataReader = XSLTQueueExportData.qryMMSTaskXSLTExport_SelectByTaskName_Reader(taskName)
                If reader.Read() Then task = New XSLTExportTask(reader)
            End Using
            If task Is Nothing Then Throw New MxException(String.Format("Error: {0} price update task ({1}) does not exist", _registerType, taskName))

            Dim manager As XSLTManager = XSLTService.SelectByXSLTManagerID(XSLTService.SelectByName(exportName))
            If manager Is Nothing Then Throw New MxException(String.Format("Error: {0} price update export ({1}) does not exist", _registerType, exportName))

            ' The queued form runs the export for this store at exportTime, so the file name is
            ' resolved from that time.
            XSLTService.ExecuteXSLTExport(task, New List(Of Long) From {manager.XSLTManagerID}, New List(Of Long) From {_entityId}, Nothing, Nothing, True,
                                          New XSLTQueueExport With {.EntityID = _entityId, .TimeToExport = exportTime})

            exportFileName = Path.Combine(task.ServerDirectory, XSLTService.ResolveFileName(manager.FileName, EntityService.GetStoreNumberByEntityID(_entityId), _entityId, exportTime))
            sourceFolder = task.ServerDirectory
            targetFolder = task.TargetDirectory
        End Sub

        ''' <summary>Sends the file to the store's POS folder under targetFileName, overwriting it there.</summary>
        Protected Function SendFileUpdate(ByVal sourceFile As String, ByVal targetFolder As String, ByVal targetFileName As String, ByVal multiCommand As SessionService.SessionMultiCommand, ByVal archiveSourceFile As Boolean) As Integer
            Return SessionService.SendFile(CInt(_entityId), sourceFile, targetFolder, True, targetFileName, archiveSourceFile, multiCommand)
        End Function

        ''' <summary>Has the store's POS machine run the command.</summary>
        Protected Function SendExecuteCommand(ByVal command As String, ByVal multiCommand As SessionService.SessionMultiCommand) As Integer
            Return SessionService.SendMachineCommand(CInt(_entityId), SessionService.ServiceType.LiveLink, SessionService.CommandType.Execute, command, True, multiCommand)
        End Function

    End Class
End Namespace
