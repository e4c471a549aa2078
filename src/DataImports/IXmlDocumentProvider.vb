Namespace DataImports
    Public Interface IXmlDocumentProvider
        ''' <summary>
        ''' Implementations decide how a source file name turns into an XmlDocument.
        ''' </summary>
        Function GetXmlDocument(sourceFileName As String) As Xml.XmlDocument
    End Interface
End Namespace
