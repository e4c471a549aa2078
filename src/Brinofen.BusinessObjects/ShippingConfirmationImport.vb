Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Builds a shipping confirmation from import values. After ImportRecordBase takes the
    ''' dictionary, the header fields are read through Field, and each nested line under
    ''' MultiItemList becomes a ShippingConfirmationImportItem. The delivery date and time stay as
    ''' raw strings here.
    ''' </summary>
    Public Class ShippingConfirmationImport
        Inherits ImportRecordBase

        Public Property PurchaseOrderNumber As Long
        Public Property VendorID As Long
        Public Property EntityID As Long
        Public Property AutoCreateMissingOrder As Boolean
        Public Property RawDeliveryTime As String
        Public Property RawDeliveryDate As String
        Public Property InvoiceNumber As String
        Public Property MultiItemList As New List(Of ShippingConfirmationImportItem)

        Public Sub New(ByVal values As IDictionary)
            MyBase.New(values)
            PurchaseOrderNumber = Field(Of Long)("PurchaseOrderNumber")
            VendorID = Field(Of Long)("VendorID")
            EntityID = Field(Of Long)("EntityID")
            AutoCreateMissingOrder = Field(Of Boolean)("AutoCreateMissingOrder")
            RawDeliveryTime = Field(Of String)("RawDeliveryTime")
            RawDeliveryDate = Field(Of String)("RawDeliveryDate")
            InvoiceNumber = Field(Of String)("InvoiceNumber")
            ' Each element of Records("MultiItemList") is cast to Dictionary(Of String, Object),
            ' so an element of another type throws InvalidCastException. Lines without a
            ' VendorItemCode key are skipped: three lines, one lacking the key, give two items.
            For Each line As Dictionary(Of String, Object) In Records("MultiItemList")
                If line.ContainsKey("VendorItemCode") Then MultiItemList.Add(New ShippingConfirmationImportItem With {.VendorItemCode = CStr(line("VendorItemCode"))})
            Next
        End Sub

    End Class

    ''' <summary>A line of a shipping confirmation: the vendor's item code and the vendor entity item it matched.</summary>
    Public Class ShippingConfirmationImportItem

        Public Property VendorItemCode As String
        ''' <summary>
        ''' Nullable and not set by the import constructor, so it stays Nothing until assigned.
        ''' </summary>
        Public Property VendorEntityItemID As Long?

    End Class

End Namespace
