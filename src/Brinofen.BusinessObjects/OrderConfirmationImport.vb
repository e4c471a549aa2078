Namespace Global.Brinofen.BusinessObjects

    ''' <summary>One line of a vendor's order confirmation: the quantity the vendor confirms for an item of the order.</summary>
    Public Class OrderConfirmationImport
        Inherits ImportRecordBase

        Public Property PurchaseOrderNumber As Long
        Public Property ItemCode As String
        Public Property ConfirmedQuantity As Double
        Public Property ItemID As Long
        Public Property TransactionSupplyOrderDetailID As Long

        Public Sub New(ByVal values As IDictionary)
            MyBase.New(values)
            PurchaseOrderNumber = Field(Of Long)("PurchaseOrderNumber")
            ItemCode = Field(Of String)("ItemCode")
            ConfirmedQuantity = Field(Of Double)("ConfirmedQuantity")
        End Sub

    End Class

End Namespace
