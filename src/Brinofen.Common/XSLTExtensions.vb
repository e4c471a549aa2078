Namespace Global.Brinofen.Common

    ''' <summary>The object that XSLT exports reach as "urn:xsltExtension-String"; the stylesheets (kept in the database) call its functions.</summary>
    Public Class XSLTExtensions
    End Class

End Namespace
