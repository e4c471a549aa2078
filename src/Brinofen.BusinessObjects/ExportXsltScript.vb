Namespace Global.Brinofen.BusinessObjects

    ''' <summary>A script of an export's XSLT pipeline.</summary>
    Public Class ExportXsltScript
        Inherits XsltScript

    End Class

End Namespace
