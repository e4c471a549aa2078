Namespace Global.Brinofen.BusinessObjects

    Public Class PeriodCloseMxModule

        Public Property EntityID As Long
        Public Property MxModuleID As Long
        Public Property CurrentOpenDay As Integer
        Public Property Status As Integer

        Public Sub New()
        End Sub

    End Class

End Namespace
