Namespace Global.Brinofen.BusinessObjects

    ''' <summary>One changed field of an audited item: its old and new value.</summary>
    <Serializable()>
    Public Class AuditItemCashDeposit

        Public Property AuditCashDepositID As Long
        Public Property AuditID As Long
        ''' <summary>
        ''' The cash deposit transaction that the changed field belongs to. It is separate from
        ''' AuditID, which keys the audit item.
        ''' </summary>
        Public Property TransactionCashDepositID As Long
        Public Property AuditDetails As String
        Public Property AuditField As String
        Public Property OldValue As String
        Public Property NewValue As String

        Public Sub New()
        End Sub

        ''' <summary>
        ''' TransactionCashDepositID comes last here, after the values, unlike the order of the
        ''' properties. Positional callers must keep to this order.
        ''' </summary>
        Public Sub New(ByVal auditCashDepositID As Long, ByVal auditID As Long, ByVal auditDetails As String, ByVal auditField As String,
                       ByVal oldValue As String, ByVal newValue As String, ByVal transactionCashDepositID As Long)
            Me.AuditCashDepositID = auditCashDepositID
            Me.AuditID = auditID
            Me.AuditDetails = auditDetails
            Me.AuditField = auditField
            Me.OldValue = oldValue
            Me.NewValue = newValue
            Me.TransactionCashDepositID = transactionCashDepositID
        End Sub

    End Class

End Namespace
