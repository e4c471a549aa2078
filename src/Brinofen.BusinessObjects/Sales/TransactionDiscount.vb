Namespace Global.Brinofen.BusinessObjects.Sales

    Public Class TransactionDiscount

        Public Property TransactionDiscountID As Long
        ''' <summary>
        ''' Present on every Transaction class shown in this namespace, so their lists can be joined
        ''' on it.
        ''' </summary>
        Public Property TransactionSummaryID As Long
        Public Property DiscountTypeID As Short
        Public Property Amount As Decimal
        ''' <summary>
        ''' A Double while Amount and Tax are Decimal, so quantities carry binary rounding that
        ''' money values do not.
        ''' </summary>
        Public Property Quantity As Double
        Public Property SequenceNo As Integer
        Public Property TransactionSalesItemID As Long
        Public Property Comment As String
        Public Property Tax As Decimal
        Public Property AuthoriserId As Integer
        Public Property AuthoriserName As String

        ''' <summary>
        ''' Leaves numbers at 0 and Comment and AuthoriserName at Nothing.
        ''' </summary>
        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads only the reader's current record and never calls Read; TransactionDiscountList
        ''' advances the reader before each call.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            TransactionDiscountID = ReadField(reader, "TransactionDiscountID")
            TransactionSummaryID = ReadField(reader, "TransactionSummaryID")
            DiscountTypeID = ReadField(reader, "DiscountTypeID")
            Amount = ReadField(reader, "Amount")
            Quantity = ReadField(reader, "Quantity")
            SequenceNo = ReadField(reader, "SequenceNo")
            TransactionSalesItemID = ReadField(reader, "TransactionSalesItemID")
            Comment = ReadField(reader, "Comment")
            Tax = ReadField(reader, "Tax")
            AuthoriserId = ReadField(reader, "AuthoriserId")
            AuthoriserName = ReadField(reader, "AuthoriserName")
        End Sub

    End Class

End Namespace
