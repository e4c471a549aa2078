Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' A cross-tab enterprise order: one vendor and dates, the stores across (StoreNumber), the items down
    ''' (ItemCode), and Quantity(store index)(item index). The map provider resolves the stores and items
    ''' to IDs and fills EntityItemQuantity by (entity, item).
    ''' </summary>
    Public Class EnterpriseOrderImport
        Inherits ImportRecordBase

        Public Property VendorCode As String
        Public Property VendorID As Long = Long.MinValue
        Public Property OrderDate As DateTime
        Public Property DeliveryDate As DateTime
        Public Property CutoffTime As DateTime
        Public Property StoreNumber As List(Of String)
        Public Property ItemCode As List(Of String)
        Public Property ItemDescription As List(Of String)
        Public Property Quantity As List(Of List(Of String))
        Public Property EntityID As Dictionary(Of String, Long)
        Public Property ItemID As Dictionary(Of String, Long)
        Public Property EntityItemQuantity As Dictionary(Of KeyValuePair(Of Long, Long), String)

        Public Sub New(ByVal values As IDictionary)
            MyBase.New(values)
            VendorCode = Field(Of String)("VendorCode")
            OrderDate = Field(Of DateTime)("OrderDate")
            DeliveryDate = Field(Of DateTime)("DeliveryDate")
            CutoffTime = Field(Of DateTime)("CutoffTime")
            StoreNumber = Field(Of List(Of String))("StoreNumber")
            ItemCode = Field(Of List(Of String))("ItemCode")
            ItemDescription = Field(Of List(Of String))("ItemDescription")
            Quantity = Field(Of List(Of List(Of String)))("Quantity")
        End Sub

    End Class

End Namespace
