Imports System.IO
Imports System.Text
Imports Brinofen.Services

Public Class XsltTransformTests

    ''' <summary>
    ''' A fresh stream is returned on each call, because reading a stream consumes it.
    ''' </summary>
    Private Shared Function Source() As MemoryStream
        Return New MemoryStream(Encoding.UTF8.GetBytes("<sales><store id=""7"">12.50</store></sales>"))
    End Function

    <Fact>
    Public Sub XsltTransformAppliesTheScript()
        Dim script = "<xsl:stylesheet version=""1.0"" xmlns:xsl=""http://www.w3.org/1999/XSL/Transform""><xsl:output method=""text""/>" &
                     "<xsl:template match=""/"">Store <xsl:value-of select=""sales/store/@id""/>: <xsl:value-of select=""sales/store""/></xsl:template></xsl:stylesheet>"
        ' The text output method emits the id attribute, then the element's text, with no markup.
        Assert.Equal("Store 7: 12.50", New XsltTransformService().TransformMemoryStreamToString(Source(), script))
    End Sub

    <Fact>
    Public Sub XsltTransformWithoutScriptCopiesTheSource()
        Dim result = New XsltTransformService().TransformMemoryStreamToString(Source(), Nothing)
        ' Contains is used so the check does not depend on any declaration or whitespace around
        ' the copied markup.
        Assert.Contains("<store id=""7"">12.50</store>", result)
    End Sub

End Class
