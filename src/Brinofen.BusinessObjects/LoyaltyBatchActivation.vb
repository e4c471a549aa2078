Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' A batch activation's date and ID; BatchID is Long?, so it may hold Nothing.
    ''' </summary>
    <Serializable()>
    Public Class LoyaltyBatchActivation

        Public Property BatchID As Long?
        Public Property ActivationDate As DateTime
        Public Property LoyaltyBatchActivationID As Long

    End Class

End Namespace
