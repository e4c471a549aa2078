Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' One changed field of an order line, identified by OrderDetailID and OrderNumber, with its
    ''' old and new values as text.
    ''' </summary>
    <Serializable()>
    Public Class AuditOrdering

        Public Property AuditDetails As String
        Public Property AuditField As String
        Public Property AuditID As Long
        Public Property NewValue As String
        Public Property OldValue As String
        Public Property OrderDetailID As Long
        Public Property OrderNumber As String
    End Class

End Namespace
