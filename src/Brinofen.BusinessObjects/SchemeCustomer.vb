Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Holds only a loyalty scheme id and has no reader constructor.
    ''' </summary>
    Public Class SchemeCustomer

        Public Property NewLoyaltySchemeID As Long

        Public Sub New()
        End Sub

    End Class

End Namespace
