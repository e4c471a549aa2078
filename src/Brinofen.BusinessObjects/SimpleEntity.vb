Namespace Global.Brinofen.BusinessObjects

    Public Class SimpleEntity

        Public Property EntityID As Long
        Public Property Entity As String
        Public Property Status As Integer

        Public Sub New()
        End Sub

    End Class

End Namespace
