Namespace Global.Brinofen.BusinessObjects

    <Serializable()>
    Public Class BankingCloseTransaction

        Public Sub New()
        End Sub

        Public Sub New(ByVal record As IDataRecord, Optional ByVal fullLoad As Boolean = True)
        End Sub
    End Class

End Namespace
