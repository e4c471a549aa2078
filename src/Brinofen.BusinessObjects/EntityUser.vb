Namespace Global.Brinofen.BusinessObjects

    Public Class EntityUser

        Public Property EntityID As Long
        Public Property UserID As Long
        Public Property IsDefault As Boolean

    End Class

End Namespace
