Namespace Global.Brinofen.BusinessObjects

    Public Class SessionCommandResponse

        Public Property SessionCommandID As Long
        Public Property MachineID As Long
        Public Property ResponseID As Long
        Public Property ResponseDate As DateTime
        Public Property SessionCommandResponseID As Long
        Public Property Items As New List(Of Object)
        Public Property EntityID As Long
        Public Property Response As String
        Public Property Status As Integer

        Public Sub New()
        End Sub

    End Class

End Namespace
