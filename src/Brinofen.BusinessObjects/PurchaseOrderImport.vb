Namespace Global.Brinofen.BusinessObjects

    ''' <summary>One purchase order line: the quantity, in the vendor item's purchase unit, that the store orders from the vendor.</summary>
    Public Class PurchaseOrderImport
        Inherits ImportRecordBase

        Public Property StoreNumber As String
        Public Property VendorCode As String
        Public Property DeliveryDate As Date
        Public Property VendorItemCode As String
        Public Property Quantity As Double
        Public Property EntityID As Long
        Public Property VendorID As Long
        Public Property VendorEntityItemID As Long

        Public Sub New(ByVal values As IDictionary)
            MyBase.New(values)
            StoreNumber = Field(Of String)("StoreNumber")
            VendorCode = Field(Of String)("VendorCode")
            DeliveryDate = Field(Of Date)("DeliveryDate")
            VendorItemCode = Field(Of String)("VendorItemCode")
            Quantity = Field(Of Double)("Quantity")
        End Sub

    End Class

End Namespace
