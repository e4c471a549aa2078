Namespace Global.Brinofen.BusinessObjects

    <Serializable()>
    Public Class BankingAuthorisation
    End Class

End Namespace
