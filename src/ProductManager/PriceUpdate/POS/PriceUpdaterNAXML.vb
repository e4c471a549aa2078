' Exports NAXML price data for a whole entity as MTC and ITT item files, then delivers them to the
' target folder, followed by an SEM file. Both exports get one shared timestamp. The paths they
' leave in local variables become the sources for the later sends. The SEM file's delivered name
' is stamped one second after the item files' names, and it is sent last.
Imports System.IO
Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.PollPos.Settings
Imports Brinofen.Exports.Interfaces
Imports Brinofen.Services.ProductManager
Imports RENVATEC.Utilities

Namespace ProductManager.PriceUpdate.POS
    Public Class PriceUpdaterNAXML
        Inherits POSPriceUpdaterBase
#Region "Private Member variables"

        ''' <summary>
        ''' Appended to a prefix, this yields fourteen digits: year, month, day, hour, minute,
        ''' second.
        ''' </summary>
        Private Const naxmlDatetimeFormat As String = "{0:yyyyMMddHHmmss}"
        ''' <summary>
        ''' Used both as the SEM file's name in the source folder and as the prefix of its delivered
        ''' name.
        ''' </summary>
        Private Const semUpdateFile = "SEM"
        Private _sourceFolder As String
        Private _exportFilename As String
        Private _targetFolder As String

#End Region

        Public Sub New(ByVal entityId As Long)
            MyBase.New(entityId, RegisterType.NAXML)
        End Sub

        Public Overrides Function UpdateAllPrices(ByVal entityId As Long) As Boolean
            Dim itemFileMtc As String = String.Empty
            Dim itemFileItt As String = String.Empty
            Dim timeStamp = DateTime.Now
            RunExport(Of NAXMLPriceUpdateManagerTask, NAXMLPriceUpdateExportTask) _
                       (NAXMLPriceUpdateManagerTask.NAXMLPriceUpdateMTC, NAXMLPriceUpdateExportTask.NAXMLPriceUpdateMTC, timeStamp, itemFileMtc, _sourceFolder, _targetFolder)
            RunExport(Of NAXMLPriceUpdateManagerTask, NAXMLPriceUpdateExportTask) _
                      (NAXMLPriceUpdateManagerTask.NAXMLPriceUpdateITT, NAXMLPriceUpdateExportTask.NAXMLPriceUpdateITT, timeStamp, itemFileItt, _sourceFolder, _targetFolder)

            ' Taken after both exports finish, so delivered names can differ from the export
            ' timestamp.
            Dim semDateTime = DateTime.Now
            Dim mtcFilename = String.Format("MTC" & naxmlDatetimeFormat, semDateTime)
            Dim ittFilename = String.Format("ITT" & naxmlDatetimeFormat, semDateTime)
            ' The added second carries over: a time ending 10:15:59 gives item names ending 101559
            ' and an SEM name ending 101600.
            Dim semFilename = String.Format(semUpdateFile & naxmlDatetimeFormat, semDateTime.AddSeconds(1))
            Dim semUpdateSource = Path.Combine(_sourceFolder, semUpdateFile)
            ' Created empty only when absent; an existing file is sent with whatever it holds.
            If Not File.Exists(semUpdateSource) Then
                File.WriteAllText(semUpdateSource, "")
            End If
            ' The item files go as multi-command sends flagged True; SEM follows as a single
            ' command flagged False.
            SendFileUpdate(itemFileMtc, _targetFolder, mtcFilename, SessionService.SessionMultiCommand.MultiCommand, True)
            SendFileUpdate(itemFileItt, _targetFolder, ittFilename, SessionService.SessionMultiCommand.MultiCommand, True)
            SendFileUpdate(semUpdateSource, _targetFolder, semFilename, SessionService.SessionMultiCommand.SingleCommand, False)

            Return True
        End Function

        Public Overrides Function UpdatePrices(ByVal entityId As Long, ByVal salesItemIDs As List(Of Long)) As Boolean
            Throw New NotImplementedException()
        End Function

        ''' <summary>
        ''' Members pair by name with NAXMLPriceUpdateExportTask; only these descriptions contain
        ''' spaces.
        ''' </summary>
        Public Enum NAXMLPriceUpdateManagerTask
            <EnumDescription("NAXML Pricing Update MTC")> NAXMLPriceUpdateMTC
            <EnumDescription("NAXML Pricing Update ITT")> NAXMLPriceUpdateITT
            <EnumDescription("NAXML Pricing Update CBT")> NAXMLPriceUpdateCBT
            <EnumDescription("NAXML Pricing Update ITL")> NAXMLPriceUpdateITL
        End Enum

        Public Enum NAXMLPriceUpdateExportTask
            <EnumDescription("NAXMLPriceUpdateMTC")> NAXMLPriceUpdateMTC
            <EnumDescription("NAXMLPriceUpdateITT")> NAXMLPriceUpdateITT
            <EnumDescription("NAXMLPriceUpdateCBT")> NAXMLPriceUpdateCBT
            <EnumDescription("NAXMLPriceUpdateITL")> NAXMLPriceUpdateITL
        End Enum

    End Class
End Namespace
