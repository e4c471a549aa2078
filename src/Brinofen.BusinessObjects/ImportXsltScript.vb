Namespace Global.Brinofen.BusinessObjects

    ''' <summary>The XSLT script of a data import; cached apart from the other kinds by its type name and id.</summary>
    Public Class ImportXsltScript
        Inherits XsltScript

    End Class

End Namespace
