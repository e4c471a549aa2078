Namespace Global.Brinofen.BusinessObjects.Sales

    Public Class TransactionRefund

        Public Property TransactionRefundID As Long
        Public Property TransactionSummaryID As Long
        Public Property RefundTypeID As Short
        ''' <summary>
        ''' Spelled AuthoriserID here but AuthoriserId on TransactionDiscount and TransactionPromo;
        ''' VB is case-insensitive, so code may use either, but reflection or serialization by name
        ''' sees the different casing.
        ''' </summary>
        Public Property AuthoriserID As Integer
        Public Property AuthoriserName As String
        ''' <summary>
        ''' Only stored; no linked transaction is loaded here.
        ''' </summary>
        Public Property ParentPOSTransactionID As Long

        ''' <summary>
        ''' Leaves numbers at 0 and AuthoriserName at Nothing.
        ''' </summary>
        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            TransactionRefundID = ReadField(reader, "TransactionRefundID")
            TransactionSummaryID = ReadField(reader, "TransactionSummaryID")
            RefundTypeID = ReadField(reader, "RefundTypeID")
            AuthoriserID = ReadField(reader, "AuthoriserID")
            AuthoriserName = ReadField(reader, "AuthoriserName")
            ParentPOSTransactionID = ReadField(reader, "ParentPOSTransactionID")
        End Sub

    End Class

End Namespace
