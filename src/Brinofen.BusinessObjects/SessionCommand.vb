Namespace Global.Brinofen.BusinessObjects

    Public Class SessionCommand

        Public Property CommandType As String
        Public Property CommandText As String
        Public Property Status As Integer

        Public Sub New()
        End Sub

    End Class

End Namespace
