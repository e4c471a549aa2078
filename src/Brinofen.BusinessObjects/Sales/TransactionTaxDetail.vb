Namespace Global.Brinofen.BusinessObjects.Sales

    Public Class TransactionTaxDetail

        Public Property TransactionTaxDetailID As Long
        Public Property TransactionSummaryID As Long
        ''' <summary>
        ''' Short, matching TaxDetailType.TaxDetailTypeID, so the two compare without conversion.
        ''' </summary>
        Public Property TaxDetailTypeID As Short
        ''' <summary>
        ''' The only money value; a record holds one amount for one tax detail type.
        ''' </summary>
        Public Property Amount As Decimal

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads only the current record; the reader must already be positioned.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            TransactionTaxDetailID = ReadField(reader, "TransactionTaxDetailID")
            TransactionSummaryID = ReadField(reader, "TransactionSummaryID")
            TaxDetailTypeID = ReadField(reader, "TaxDetailTypeID")
            Amount = ReadField(reader, "Amount")
        End Sub

    End Class

End Namespace
