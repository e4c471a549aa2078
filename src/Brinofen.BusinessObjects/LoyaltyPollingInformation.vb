Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' A serializable class with no members of its own.
    ''' </summary>
    <Serializable()>
    Public Class LoyaltyPollingInformation

    End Class

End Namespace
