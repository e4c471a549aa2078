Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' A plain list of cash deposit change lines with no added members.
    ''' </summary>
    <Serializable()>
    Public Class AuditItemCashDepositList
        Inherits List(Of AuditItemCashDeposit)
    End Class

End Namespace
