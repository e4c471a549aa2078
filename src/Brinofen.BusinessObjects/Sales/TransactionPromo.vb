Namespace Global.Brinofen.BusinessObjects.Sales

    Public Class TransactionPromo

        Public Property TransactionPromoID As Long
        ''' <summary>
        ''' Same field as on the other Transaction classes here, so promos can be matched to
        ''' payments and discounts of one summary.
        ''' </summary>
        Public Property TransactionSummaryID As Long
        Public Property PromoTypeID As Short
        Public Property Amount As Decimal
        ''' <summary>
        ''' A Double while Amount is Decimal, so quantities carry binary rounding that amounts do
        ''' not.
        ''' </summary>
        Public Property Quantity As Double
        Public Property SequenceNo As Integer
        Public Property TransactionSalesItemID As Long
        Public Property AuthoriserId As Integer
        Public Property AuthoriserName As String

        ''' <summary>
        ''' Leaves numbers at 0 and AuthoriserName at Nothing.
        ''' </summary>
        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads only the current record and never calls Read; TransactionPromoList advances the
        ''' reader before each call.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            TransactionPromoID = ReadField(reader, "TransactionPromoID")
            TransactionSummaryID = ReadField(reader, "TransactionSummaryID")
            PromoTypeID = ReadField(reader, "PromoTypeID")
            Amount = ReadField(reader, "Amount")
            Quantity = ReadField(reader, "Quantity")
            SequenceNo = ReadField(reader, "SequenceNo")
            TransactionSalesItemID = ReadField(reader, "TransactionSalesItemID")
            AuthoriserId = ReadField(reader, "AuthoriserId")
            AuthoriserName = ReadField(reader, "AuthoriserName")
        End Sub

    End Class

End Namespace
