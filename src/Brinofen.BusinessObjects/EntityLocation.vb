Namespace Global.Brinofen.BusinessObjects

    Public Class EntityLocation

        Public Property EntityID As Long
        Public Property EntityLocationID As Long

    End Class

End Namespace
