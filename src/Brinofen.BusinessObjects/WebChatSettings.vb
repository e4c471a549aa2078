Namespace Global.Brinofen.BusinessObjects

    Public Class WebChatSettings


        Public Sub New()
        End Sub

    End Class

End Namespace
