Namespace Global.Brinofen.BusinessObjects

    <Serializable()>
    Public Class BankingDepositSettings

        Public Sub New()
        End Sub

        Public Sub New(ByVal record As IDataRecord)
        End Sub
    End Class

End Namespace
