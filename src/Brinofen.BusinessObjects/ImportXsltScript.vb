Namespace Global.Brinofen.BusinessObjects

    Public Class ImportXsltScript

        Public Property Id As Long
        Public Property XmlReader As String
        Public Property XmlResolver As String

    End Class

End Namespace
