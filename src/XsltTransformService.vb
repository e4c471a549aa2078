' Applies an XSLT stylesheet, given as text, to an XML document held in a memory stream, and
' returns the output as a new stream or as a string. Both public entry points go through
' TransformToStream, which compiles the stylesheet, reloads the source into an XmlDocument and
' runs the transform with one extension object registered. It then rewinds the result before
' returning it. A missing or empty stylesheet falls back to an identity copy.
Imports System.IO
Imports System.Xml
Imports System.Xml.Xsl
Imports Brinofen.BusinessObjects

Public Class XsltTransformService

#Region " Methods "

    Public Function TransformMemoryStreamToMemoryStream(sourceMemoryStream As MemoryStream, xsltScript As String) As MemoryStream

        Return TransformToStream(xsltScript, sourceMemoryStream)

    End Function

    Public Function TransformMemoryStreamToString(sourceMemoryStream As MemoryStream, xsltScript As String) As String

        Dim resultStream = TransformToStream(xsltScript, sourceMemoryStream)
        resultStream.Position = 0

        Return (New StreamReader(resultStream)).ReadToEnd()

    End Function

    Private Function TransformToStream(xsltScript As String, sourceMemoryStream As MemoryStream) As MemoryStream

        ' Rewinding here lets callers pass a stream they have just written to, and
        ' GetXmlDocumentFromMemoryStream rewinds again before loading.
        sourceMemoryStream.Position = 0
        Dim xslTransform As XslCompiledTransform
        xslTransform = GetXslCompiledTransformFromXsltString(xsltScript)

        ' Only the document element is fed to the transform, so top-level comments or processing
        ' instructions outside it are never seen by the stylesheet.
        Dim xmlNode As XmlNode = GetXmlDocumentFromMemoryStream(sourceMemoryStream).DocumentElement()

        Dim xmlNodeReader As New XmlNodeReader(xmlNode)
        Dim readerSetting As New XmlReaderSettings()
        Dim xmlReader As XmlReader = XmlReader.Create(xmlNodeReader, readerSetting)

        Dim resultDoc As New MemoryStream

        Dim args = GetXsltArgs()

        xslTransform.Transform(xmlReader, args, resultDoc)

        resultDoc.Seek(0, SeekOrigin.Begin)

        Return resultDoc
    End Function

    Private Function GetXsltArgs() As XsltArgumentList
        Dim xsltArgs = New XsltArgumentList()
        ' Stylesheets reach the extension methods by binding a prefix to exactly this namespace
        ' URI, and any other URI leaves those calls unresolved.
        xsltArgs.AddExtensionObject("urn:xsltExtension-String", New Brinofen.Common.XSLTExtensions)
        Return xsltArgs
    End Function

    Private Function GetXmlDocumentFromMemoryStream(sourceMemoryStream As MemoryStream) As XmlDocument
        Dim xmlDoc As New XmlDocument
        xmlDoc.XmlResolver = Nothing
        sourceMemoryStream.Position = 0
        xmlDoc.Load(sourceMemoryStream)
        Return xmlDoc
    End Function

    Private Function GetXslCompiledTransformFromXsltString(xsltScript As String) As XslCompiledTransform

        Dim xsltScriptX As New ExportXsltScript With {.XmlReader = GetXmlTextReaderFromXslt(xsltScript)}
        Dim xslTransform As New XslCompiledTransform
        ' XsltSettings(False, False) turns off the document() function and embedded script blocks.
        ' The Nothing resolver leaves xsl:import and xsl:include targets unresolved.
        xslTransform.Load(xsltScriptX.XmlReader, New XsltSettings(False, False), Nothing)

        Return xslTransform
    End Function

    Private Function GetXmlTextReaderFromXslt(transform As String) As XmlTextReader
        Dim xmlTextReader As XmlTextReader

        Dim identity = "<?xml version=""1.0"" encoding=""UTF-8""?> " &
              "<xsl:stylesheet version=""1.0"" xmlns:xsl=""http://www.w3.org/1999/XSL/Transform"">" &
              "    <xsl:output method=""xml"" version=""1.0"" encoding=""UTF-8"" indent=""yes"" omit-xml-declaration=""no""/>" &
              "    <xsl:template match=""@*|node()"">" &
              "        <xsl:copy>" &
              "            <xsl:apply-templates select=""@*|node()""/>" &
              "        </xsl:copy>" &
              "    </xsl:template>" &
              " </xsl:stylesheet>"

        ' For example, a null or "" stylesheet selects the identity template. The output is then
        ' the input copied node for node, indented, in UTF-8 and with an XML declaration.
        If String.IsNullOrEmpty(transform) Then
            xmlTextReader = New XmlTextReader(New StringReader(identity))
        Else
            xmlTextReader = New XmlTextReader(New StringReader(transform))
        End If
        xmlTextReader.XmlResolver = Nothing

        Return xmlTextReader
    End Function

#End Region

End Class
