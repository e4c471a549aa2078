Namespace Global.Brinofen.BusinessObjects

    Public Class ImportMapSourceEmployees

        Public Property ImportMapSourceID As Long
        Public Property ImportEntityID As Long
        Public Property SourceEmployeeCode As String
        Public Property UserID As Long

    End Class

End Namespace
