Namespace Global.Brinofen.BusinessObjects

    Public Class ShippingConfirmationImport
        Inherits ImportRecordBase

        Public Property PurchaseOrderNumber As Integer
        Public Property VendorID As Long
        Public Property EntityID As Long
        Public Property AutoCreateMissingOrder As Boolean
        Public Property RawDeliveryTime As String
        Public Property RawDeliveryDate As String
        Public Property InvoiceNumber As Integer
        Public Property MultiItemList As String

        Public Sub New(ByVal values As IDictionary)
            MyBase.New(values)
            PurchaseOrderNumber = Field(Of Integer)("PurchaseOrderNumber")
            VendorID = Field(Of Long)("VendorID")
            EntityID = Field(Of Long)("EntityID")
            AutoCreateMissingOrder = Field(Of Boolean)("AutoCreateMissingOrder")
            RawDeliveryTime = Field(Of String)("RawDeliveryTime")
            RawDeliveryDate = Field(Of String)("RawDeliveryDate")
            InvoiceNumber = Field(Of Integer)("InvoiceNumber")
            MultiItemList = Field(Of String)("MultiItemList")
        End Sub

    End Class

End Namespace
