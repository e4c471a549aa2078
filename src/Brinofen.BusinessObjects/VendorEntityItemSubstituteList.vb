Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' A substitute for a vendor entity item, ranked by Priority. It carries the vendor, entity,
    ''' item and description columns from the same row.
    ''' </summary>
    Public Class VendorEntityItemSubstitute

        Public Property VendorEntityItemSubstituteID As Long
        Public Property VendorEntityItemID As Long
        ''' <summary>
        ''' An Integer read as given; nothing here sorts by it.
        ''' </summary>
        Public Property Priority As Integer
        Public Property SubstituteVendorEntityItemID As Long
        Public Property VendorID As Long
        Public Property EntityID As Long
        Public Property ItemID As Long
        Public Property VendorCode As String
        Public Property VendorDescription As String
        Public Property PurchaseUnit As String
        Public Property PurchasePrice As Decimal
        Public Property ItemCode As String
        Public Property Description As String

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Fills all thirteen properties from the current row by column name through ReadField,
        ''' without advancing the reader.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            VendorEntityItemSubstituteID = ReadField(reader, "VendorEntityItemSubstituteID")
            VendorEntityItemID = ReadField(reader, "VendorEntityItemID")
            Priority = ReadField(reader, "Priority")
            SubstituteVendorEntityItemID = ReadField(reader, "SubstituteVendorEntityItemID")
            VendorID = ReadField(reader, "VendorID")
            EntityID = ReadField(reader, "EntityID")
            ItemID = ReadField(reader, "ItemID")
            VendorCode = ReadField(reader, "VendorCode")
            VendorDescription = ReadField(reader, "VendorDescription")
            PurchaseUnit = ReadField(reader, "PurchaseUnit")
            ' A Decimal, like VendorEntityItem.PurchasePrice.
            PurchasePrice = ReadField(reader, "PurchasePrice")
            ItemCode = ReadField(reader, "ItemCode")
            Description = ReadField(reader, "Description")
        End Sub

    End Class

    Public Class VendorEntityItemSubstituteList
        Inherits List(Of VendorEntityItemSubstitute)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Adds one substitute per remaining row, kept in reader order, so any ranking by Priority
        ''' comes from the query or the caller.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            While reader.Read()
                Add(New VendorEntityItemSubstitute(reader, includeLinkedObjectData))
            End While
        End Sub

    End Class

End Namespace
