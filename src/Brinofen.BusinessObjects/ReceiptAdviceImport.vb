Namespace Global.Brinofen.BusinessObjects

    ''' <summary>One received line of a purchase order.</summary>
    Public Class ReceiptAdviceImport
        Inherits ImportRecordBase

        ''' <summary>
        ''' ItemID and TransactionSupplyOrderDetailID are not read by the constructor and stay 0
        ''' until assigned.
        ''' </summary>
        Public Property PurchaseOrderNumber As Long
        Public Property ItemCode As String
        Public Property ReceivedQuantity As Double
        Public Property ReceivedPrice As Decimal
        Public Property LotNumber As String
        Public Property ItemID As Long
        Public Property TransactionSupplyOrderDetailID As Long

        Public Sub New(ByVal values As IDictionary)
            ' The base constructor runs first with the field values. Then the five received-line
            ' fields are read by name through Field(Of T).
            MyBase.New(values)
            PurchaseOrderNumber = Field(Of Long)("PurchaseOrderNumber")
            ItemCode = Field(Of String)("ItemCode")
            ReceivedQuantity = Field(Of Double)("ReceivedQuantity")
            ReceivedPrice = Field(Of Decimal)("ReceivedPrice")
            LotNumber = Field(Of String)("LotNumber")
        End Sub

    End Class

End Namespace
