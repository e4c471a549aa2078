Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Declares no members, so an instance carries nothing beyond what Object gives.
    ''' </summary>
    Public Class DenominationSet

    End Class

End Namespace
