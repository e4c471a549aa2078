Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' One card number of a batch activation, held as a string.
    ''' </summary>
    <Serializable()>
    Public Class LoyaltyBatchActivationCards

        Public Property CardNumber As String

    End Class

End Namespace
