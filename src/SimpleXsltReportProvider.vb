' Produces a report file by running an XSLT over a list supplied at construction and saving the
' output to a given path. The two constructors differ only in what the base class receives: one
' entity ID with a store number, or a list of entity IDs. Both keep the export list for
' ProduceReport.
Imports Brinofen.BusinessObjects
Imports System.IO

<Serializable()>
Public Class SimpleXsltReportProvider
    Inherits XSLTReportProvider

    Private _exportList As System.Collections.IList = Nothing

    Public Sub New(ByVal entityID As Long, _
                   ByVal storeNumber As String, _
                   ByVal xsltManager As XSLTManager, _
                   ByVal exportList As System.Collections.IList, _
                   ByVal fileDate As Date, _
                   ByVal xsltParameters As Dictionary(Of ParameterType, Object))

        MyBase.New(storeNumber, entityID, fileDate, xsltManager, xsltParameters)
        _exportList = exportList
    End Sub

    Public Sub New(ByVal entityIDs As List(Of Long), _
                   ByVal xsltManager As XSLTManager, _
                   ByVal exportList As System.Collections.IList, _
                   ByVal fileDate As Date, _
                   ByVal xsltParameters As Dictionary(Of ParameterType, Object))

        MyBase.New(entityIDs, fileDate, xsltManager, xsltParameters)
        _exportList = exportList
    End Sub

    Public Overrides Sub ProduceReport(ByVal fileName As String, ByVal parameters As String)

        ' The parameters argument is not used. The transform is chosen by XSLTManagerID alone, and
        ' CType throws OverflowException if that ID does not fit in an Integer.
        Dim xsltStream As System.IO.MemoryStream = XSLTService.GenerateXSLT(CType(XSLTManager.XSLTManagerID, Integer), _exportList)
        XSLTService.WriteStreamToFile(fileName, xsltStream)

    End Sub

End Class
