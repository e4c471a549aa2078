Namespace Global.Brinofen.BusinessObjects

    Public Class XsltScript

        Public Property Id As Long
        Public Property GetKey As String
        Public Property XmlReader As String
        Public Property ShouldCache As Boolean

        Public Sub New()
        End Sub

    End Class

End Namespace
