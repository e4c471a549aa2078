Namespace Global.Brinofen.BusinessObjects

    ''' <summary>What creating a cash deposit gave: the deposit's id and whether it was created.</summary>
    <Serializable()>
    Public Class CreateCashDepositResult

        Public Property CashDepositId As Long
        Public Property Result As Boolean

    End Class

End Namespace
