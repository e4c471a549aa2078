Namespace Global.Brinofen.BusinessObjects

    Public Class ExportXsltScript

        Public Property Id As Long
        Public Property XmlReader As String

    End Class

End Namespace
