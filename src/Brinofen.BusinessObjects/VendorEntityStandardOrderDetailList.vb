Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' One row of a vendor's standard order for an entity, copied field by field from the reader's
    ''' current row. The reader constructor neither advances nor closes the reader, so the caller,
    ''' or the list below, has to call Read first.
    ''' </summary>
    Public Class VendorEntityStandardOrderDetail

        Public Property VendorEntityStandardOrderDetailID As Long
        Public Property VendorEntityStandardOrderID As Long
        Public Property VendorID As Long
        Public Property EntityID As Long
        Public Property ItemID As Long
        Public Property VendorEntityItemID As Long
        Public Property StandardOrderQty As Double
        Public Property SortOrder As Integer
        Public Property VendorCode As String
        Public Property VendorDescription As String
        Public Property PurchaseUnit As String
        Public Property PurchasePrice As Decimal

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Each of the twelve columns is read by name through ReadField from whatever row the
        ''' reader is on, so the column names here are tied to the query that feeds this reader.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            VendorEntityStandardOrderDetailID = ReadField(reader, "VendorEntityStandardOrderDetailID")
            VendorEntityStandardOrderID = ReadField(reader, "VendorEntityStandardOrderID")
            VendorID = ReadField(reader, "VendorID")
            EntityID = ReadField(reader, "EntityID")
            ItemID = ReadField(reader, "ItemID")
            VendorEntityItemID = ReadField(reader, "VendorEntityItemID")
            StandardOrderQty = ReadField(reader, "StandardOrderQty")
            SortOrder = ReadField(reader, "SortOrder")
            VendorCode = ReadField(reader, "VendorCode")
            VendorDescription = ReadField(reader, "VendorDescription")
            PurchaseUnit = ReadField(reader, "PurchaseUnit")
            PurchasePrice = ReadField(reader, "PurchasePrice")
        End Sub

    End Class

    Public Class VendorEntityStandardOrderDetailList
        Inherits List(Of VendorEntityStandardOrderDetail)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Calls Read until it returns False and adds one detail per row, in the reader's order. An
        ''' empty result gives an empty list. The reader is left past its last row but is not
        ''' closed, so disposing it stays with the caller.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            While reader.Read()
                Add(New VendorEntityStandardOrderDetail(reader, includeLinkedObjectData))
            End While
        End Sub

    End Class

End Namespace
