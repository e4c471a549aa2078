Namespace Global.Brinofen.BusinessObjects

    Public Class PeriodOpenTime

        Public Property CurrentOpenTime As DateTime
        Public Property CurrentOpenDay As Integer
        Public Property EntityID As Long
        Public Property MxModuleID As Long

        Public Sub New()
        End Sub

    End Class

End Namespace
