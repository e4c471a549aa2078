Namespace Global.Brinofen.BusinessObjects

    ''' <summary>A scheduled order of a store from a vendor, kept as an order action item.</summary>
    Public Class ScheduledPurchaseOrderImport
        Inherits ImportRecordBase

        Public Property StoreNumber As String
        Public Property VendorCode As String
        Public Property OrderDate As Date
        Public Property DeliveryDate As Date
        ''' <summary>
        ''' EntityID and VendorID are not read from the values, so they stay 0 until assigned.
        ''' </summary>
        Public Property EntityID As Long
        Public Property VendorID As Long

        ''' <summary>
        ''' MyBase.New hands values to ImportRecordBase, which Field then reads by key. The four
        ''' keys read here match the property names.
        ''' </summary>
        Public Sub New(ByVal values As IDictionary)
            MyBase.New(values)
            StoreNumber = Field(Of String)("StoreNumber")
            VendorCode = Field(Of String)("VendorCode")
            OrderDate = Field(Of Date)("OrderDate")
            DeliveryDate = Field(Of Date)("DeliveryDate")
        End Sub

    End Class

End Namespace
