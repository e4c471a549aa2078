Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>One inventory transaction of an item, as the item's delivery, waste, transfer and recipe usage lists read it.</summary>
    Public MustInherit Class ItemInventoryTransaction

        Public Property InventoryTransactionID As Long
        Public Property TransactionTime As DateTime
        ''' <summary>
        ''' Quantity is a Double while Amount and Cost are Decimal, so arithmetic that mixes them
        ''' yields Double in VB.
        ''' </summary>
        Public Property Quantity As Double
        Public Property Amount As Decimal
        Public Property Cost As Decimal
        Public Property AuthorisedBy As String
        Public Property Reason As String

        ''' <summary>
        ''' This parameterless constructor exists so that each subclass's empty New() compiles. VB
        ''' calls MyBase.New() implicitly there.
        ''' </summary>
        Protected Sub New()
        End Sub

        ''' <summary>
        ''' Each subclass's reader constructor calls this first through MyBase.New(reader), so the
        ''' shared columns are read from the same current row before the subclass's own columns.
        ''' </summary>
        Protected Sub New(ByVal reader As IDataReader)
            InventoryTransactionID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "InventoryTransactionID", Nothing)
            TransactionTime = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "TransactionTime", Nothing)
            Quantity = MxDataUtility.TryGetValueFromReader(Of Double)(reader, "Quantity", Nothing)
            Amount = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "Amount", Nothing)
            Cost = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "Cost", Nothing)
            AuthorisedBy = MxDataUtility.TryGetValueFromReader(Of String)(reader, "AuthorisedBy", Nothing)
            Reason = MxDataUtility.TryGetValueFromReader(Of String)(reader, "Reason", Nothing)
        End Sub

    End Class

End Namespace
