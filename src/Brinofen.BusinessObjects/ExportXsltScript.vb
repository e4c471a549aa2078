Namespace Global.Brinofen.BusinessObjects

    ''' <summary>The XSLT script of an export; cached apart from the other kinds by its type name and id.</summary>
    Public Class ExportXsltScript
        Inherits XsltScript

    End Class

End Namespace
