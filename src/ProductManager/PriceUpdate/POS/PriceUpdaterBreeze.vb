' Pushes prices to a Breeze point-of-sale. UpdateAllPrices first checks the entity's Breeze
' configuration, then runs the base class export, sends the exported file to the register under a
' fixed name, and finally executes the configured utility. The three private folder and file
' fields are passed to RunExport and then to SendFileUpdate, which ties the two calls together.
Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.PollPos.Settings
Imports RENVATEC.Utilities

Namespace ProductManager.PriceUpdate.POS
Public Class PriceUpdaterBreeze
    Inherits POSPriceUpdaterBase

    ''' <summary>
    ''' Name the exported file is given when it is sent to the target, whatever the export itself
    ''' was called.
    ''' </summary>
    Private Const breezeUpdateFileName As String = "PRODUPD.CSV"
    Private _exportFilename As String
    Private _sourceFolder As String
    Private _targetFolder As String

#Region " Constructor "
    Public Sub New(ByVal entityId As Long)
        '1.0. Constructor - initializes the processor for the specific POS System
        MyBase.New(entityId, RegisterType.BREEZE)
    End Sub

#End Region

#Region " Enums "

    ''' <summary>
    ''' RunExport receives one value from each enum. Both use member 0 but carry different
    ''' descriptions.
    ''' </summary>
    Public Enum POSPriceUpdateExportTask
        <EnumDescription("BreezePriceUpdateExport")> BreezePriceUpdateExport = 0
    End Enum

    Public Enum POSPriceUpdateManagerTask
        <EnumDescription("Breeze Pricing Updates")> BreezePriceUpdateExport = 0
    End Enum

#End Region

    Public Overrides Function UpdateAllPrices(ByVal entityId As Long) As Boolean
        Dim startTime As Date = System.DateTime.Now

        ' The register type is cast to Long to select the Breeze poll settings for this entity.
        ' Nothing means the entity is not set up for Breeze, and the method throws before
        ' exporting anything.
        Dim entityPollPos As PollPos = PollPOSService.GetEntityByPollPosId(CLng(RegisterType.BREEZE), entityId, Nothing)
        If entityPollPos Is Nothing Then
            Throw New RENVATEC.Utilities.MxException(String.Format("Error: EntityID ({0}) is not configured to use the Breeze POS", entityId))
        End If

        ' FilePathName is run as the final command, so it is checked before the export and nothing
        ' is sent when it is empty.
        If String.IsNullOrEmpty(entityPollPos.FilePathName) Then Throw New RENVATEC.Utilities.MxException("Error: Breeze product update utility path is not set in tbPollPOS.FilePathName")

        RunExport(Of POSPriceUpdateManagerTask, POSPriceUpdateExportTask)(POSPriceUpdateManagerTask.BreezePriceUpdateExport, POSPriceUpdateExportTask.BreezePriceUpdateExport, startTime, _exportFilename, _sourceFolder, _targetFolder)

        ' The file goes over a multi-command session. The command that follows uses a
        ' single-command session.
        SendFileUpdate(_exportFilename, _targetFolder, breezeUpdateFileName, SessionService.SessionMultiCommand.MultiCommand, True)

        SendExecuteCommand(entityPollPos.FilePathName, SessionService.SessionMultiCommand.SingleCommand)

        Return True
    End Function

    Public Overrides Function UpdatePrices(ByVal entityId As Long, ByVal salesItemIDs As List(Of Long)) As Boolean

        Throw New NotImplementedException
    End Function
End Class
End Namespace
