Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' A purchase order header with vendor and entity IDs plus their display names, filled from one
    ''' reader row.
    ''' </summary>
    Public Class PurchaseOrder

        ''' <summary>
        ''' OrderNumber is an Integer, while ReceiptAdviceImport refers to purchase orders by a Long
        ''' PurchaseOrderNumber.
        ''' </summary>
        Public Property OrderNumber As Integer
        Public Property InvoiceNumber As String
        Public Property Comment As String
        Public Property VendorID As Long
        Public Property EntityID As Long
        Public Property VendorName As String
        Public Property EntityName As String

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads only the current row and does not advance the reader, which is why
        ''' PurchaseOrderList calls Read before each order. The Nothing passed as the last argument
        ''' gives 0 for OrderNumber, VendorID and EntityID and Nothing for the strings.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            OrderNumber = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "OrderNumber", Nothing)
            InvoiceNumber = MxDataUtility.TryGetValueFromReader(Of String)(reader, "InvoiceNumber", Nothing)
            Comment = MxDataUtility.TryGetValueFromReader(Of String)(reader, "Comment", Nothing)
            VendorID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "VendorID", Nothing)
            EntityID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "EntityID", Nothing)
            VendorName = MxDataUtility.TryGetValueFromReader(Of String)(reader, "VendorName", Nothing)
            EntityName = MxDataUtility.TryGetValueFromReader(Of String)(reader, "EntityName", Nothing)
        End Sub

    End Class

End Namespace
