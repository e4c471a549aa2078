Namespace Global.Brinofen.BusinessObjects.Enums

    Public Class EventDrivenKeyType

        Public Shared Property None As String
        Public Property ToString As String

    End Class

End Namespace
