Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>Links a purchase order (by transaction number) to its invoice reconciliation, with the payment status.</summary>
    Public Class InvoiceReconciliationStatus

        ''' <summary>
        ''' Its values 0 and 1 are the integers that Invoice.IsMatched stores and that
        ''' IsMatchedAsBoolean tests and writes.
        ''' </summary>
        Public Enum StatusType
            UnapprovedForPayment = 0
            SubmittedForPayment = 1
        End Enum

        Public Property InvoiceReconciliationStatusID As Long
        Public Property iTransaction_num As String
        Public Property InvoiceReconciliationID As Long
        ''' <summary>
        ''' A parameterless instance has Status UnapprovedForPayment, because that member is 0, the
        ''' enum's default.
        ''' </summary>
        Public Property Status As StatusType
        Public Property MatchDate As DateTime
        Public Property PaymentApprovalDate As DateTime

        Public Sub New()
        End Sub

        Public Sub New(ByVal invoiceReconciliationStatusID As Long, ByVal iTransaction_num As String, ByVal invoiceReconciliationID As Long, ByVal status As StatusType, ByVal matchDate As DateTime, ByVal paymentApprovalDate As DateTime)
            Me.InvoiceReconciliationStatusID = invoiceReconciliationStatusID
            Me.iTransaction_num = iTransaction_num
            Me.InvoiceReconciliationID = invoiceReconciliationID
            Me.Status = status
            Me.MatchDate = matchDate
            Me.PaymentApprovalDate = paymentApprovalDate
        End Sub

        ''' <summary>
        ''' Reads the current row only and never calls Read. This class does not derive from
        ''' ImportRecordBase, so there is no base call and no Empty argument.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader)
            InvoiceReconciliationStatusID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "InvoiceReconciliationStatusID", Nothing)
            iTransaction_num = MxDataUtility.TryGetValueFromReader(Of String)(reader, "iTransaction_num", Nothing)
            InvoiceReconciliationID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "InvoiceReconciliationID", Nothing)
            ' Reads Status as an Integer and casts it. CType does not check the value, so a stored
            ' 5 becomes StatusType 5, which equals neither named member and makes
            ' IsMatchedAsBoolean-style comparisons false.
            Status = CType(MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "Status", Nothing), StatusType)
            MatchDate = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "MatchDate", Nothing)
            PaymentApprovalDate = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "PaymentApprovalDate", Nothing)
        End Sub

    End Class

End Namespace
