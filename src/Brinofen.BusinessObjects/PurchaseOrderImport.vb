Namespace Global.Brinofen.BusinessObjects

    ''' <summary>One purchase order line: the store's held order for the vendor gets the item.</summary>
    Public Class PurchaseOrderImport
        Inherits ImportRecordBase

        Public Property StoreNumber As String
        Public Property VendorCode As String
        Public Property DeliveryDate As Date
        Public Property ItemCode As String
        Public Property Quantity As Double
        Public Property EntityID As Long
        Public Property VendorID As Long
        Public Property ItemID As Long

        Public Sub New(ByVal values As IDictionary)
            MyBase.New(values)
            StoreNumber = Field(Of String)("StoreNumber")
            VendorCode = Field(Of String)("VendorCode")
            DeliveryDate = Field(Of Date)("DeliveryDate")
            ItemCode = Field(Of String)("ItemCode")
            Quantity = Field(Of Double)("Quantity")
        End Sub

    End Class

End Namespace
