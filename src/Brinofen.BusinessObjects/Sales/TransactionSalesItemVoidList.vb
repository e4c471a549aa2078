Namespace Global.Brinofen.BusinessObjects.Sales

    Public Class TransactionSalesItemVoid

        Public Property TransactionSalesItemVoidID As Long
        Public Property TransactionSummaryID As Long
        Public Property SalesItemID As Long
        Public Property VoidTypeID As Short
        Public Property Amount As Decimal
        ''' <summary>
        ''' A Double while Amount is Decimal, so quantities carry binary rounding that amounts do
        ''' not.
        ''' </summary>
        Public Property Quantity As Double
        Public Property SequenceNo As Integer
        Public Property TransactionSalesItemID As Long
        ''' <summary>
        ''' Kept apart from TransactionSalesItemID; both are read from their own columns and neither
        ''' is resolved here.
        ''' </summary>
        Public Property VoidedTransactionSalesItemID As Long

        ''' <summary>
        ''' Leaves every property at 0.
        ''' </summary>
        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads only the current record and never calls Read; the list below advances the reader
        ''' before each call.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            TransactionSalesItemVoidID = ReadField(reader, "TransactionSalesItemVoidID")
            TransactionSummaryID = ReadField(reader, "TransactionSummaryID")
            SalesItemID = ReadField(reader, "SalesItemID")
            VoidTypeID = ReadField(reader, "VoidTypeID")
            Amount = ReadField(reader, "Amount")
            Quantity = ReadField(reader, "Quantity")
            SequenceNo = ReadField(reader, "SequenceNo")
            TransactionSalesItemID = ReadField(reader, "TransactionSalesItemID")
            VoidedTransactionSalesItemID = ReadField(reader, "VoidedTransactionSalesItemID")
        End Sub

    End Class

    Public Class TransactionSalesItemVoidList
        Inherits List(Of TransactionSalesItemVoid)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Adds one TransactionSalesItemVoid per record until Read returns False, so no records
        ''' gives an empty list; the reader is left open for the caller.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            While reader.Read()
                Add(New TransactionSalesItemVoid(reader, includeLinkedObjectData))
            End While
        End Sub

    End Class

End Namespace
