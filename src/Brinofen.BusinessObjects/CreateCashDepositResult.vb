Namespace Global.Brinofen.BusinessObjects

    <Serializable()>
    Public Class CreateCashDepositResult
    End Class

End Namespace
