Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Holds one sales item row: its codes, descriptive text, cost parts, selling unit and price,
    ''' and the group, department and category IDs it belongs to. It is either built empty for
    ''' callers to fill, or built from the current row of an open data reader.
    ''' </summary>
    Public Class SalesItem

        ''' <summary>
        ''' Numeric codes for the kinds of sales item, from Combo 0 to Package 3. The Type property
        ''' is a String read as-is from the reader, and nothing in this class converts it to this
        ''' enum.
        ''' </summary>
        Public Enum SalesItemType
            Combo = 0
            Standard = 1
            Sales = 2
            Package = 3
        End Enum

        ''' <summary>
        ''' Tells a link to a single item (0) apart from a link to an item class (1). Class needs
        ''' brackets because it is a Visual Basic keyword.
        ''' </summary>
        Public Enum LinkedItemType
            Item = 0
            [Class] = 1
        End Enum

        ''' <summary>
        ''' The brackets let the keyword Type serve as a property name. It is filled from the reader
        ''' column "Type".
        ''' </summary>
        Public Property [Type] As String
        Public Property SalesItemID As Long
        Public Property InventoryLink As String
        Public Property InventoryLinkID As Long
        ''' <summary>
        ''' Nullable, unlike InventoryLinkID, so an absent class can be held as Nothing rather than
        ''' 0.
        ''' </summary>
        Public Property ItemClassID As Long?
        Public Property RecipeImportHash As String
        ''' <summary>
        ''' The four cost parts and SalesUnitCost are separate columns. Nothing here adds them up or
        ''' checks that they agree.
        ''' </summary>
        Public Property BaseCost As Decimal
        Public Property WastageCost As Decimal
        Public Property PackagingCost As Decimal
        Public Property LabourCost As Decimal
        Public Property SalesUnitCost As Decimal
        Public Property ItemCode As String
        Public Property Description As String
        Public Property GroupID As Long
        Public Property SalesItemDeptID As Long
        Public Property SalesCategoryID As Long
        Public Property SalesUnit As String
        Public Property SalesUnitAmount As Decimal
        Public Property SalesUnitPrice As Decimal
        Public Property Barcode As String
        Public Property Brand_Make As String
        Public Property Flavour_Model As String
        Public Property ItemSize As String
        ''' <summary>
        ''' Nullable like ItemClassID, and kept apart from the Brand_Make text.
        ''' </summary>
        Public Property BrandID As Long?

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Fills each property from the column of the same name on the reader's current row. This
        ''' constructor never calls Read itself, so the caller, such as SalesItemList, must already
        ''' have moved the reader onto a row.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            [Type] = MxDataUtility.TryGetValueFromReader(Of String)(reader, "Type", Nothing)
            SalesItemID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "SalesItemID", Nothing)
            InventoryLink = MxDataUtility.TryGetValueFromReader(Of String)(reader, "InventoryLink", Nothing)
            InventoryLinkID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "InventoryLinkID", Nothing)
            ItemClassID = MxDataUtility.TryGetValueFromReader(Of Long?)(reader, "ItemClassID", Nothing)
            RecipeImportHash = MxDataUtility.TryGetValueFromReader(Of String)(reader, "RecipeImportHash", Nothing)
            BaseCost = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "BaseCost", Nothing)
            WastageCost = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "WastageCost", Nothing)
            PackagingCost = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "PackagingCost", Nothing)
            LabourCost = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "LabourCost", Nothing)
            SalesUnitCost = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "SalesUnitCost", Nothing)
            ItemCode = MxDataUtility.TryGetValueFromReader(Of String)(reader, "ItemCode", Nothing)
            Description = MxDataUtility.TryGetValueFromReader(Of String)(reader, "Description", Nothing)
            GroupID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "GroupID", Nothing)
            SalesItemDeptID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "SalesItemDeptID", Nothing)
            SalesCategoryID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "SalesCategoryID", Nothing)
            SalesUnit = MxDataUtility.TryGetValueFromReader(Of String)(reader, "SalesUnit", Nothing)
            SalesUnitAmount = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "SalesUnitAmount", Nothing)
            SalesUnitPrice = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "SalesUnitPrice", Nothing)
            Barcode = MxDataUtility.TryGetValueFromReader(Of String)(reader, "Barcode", Nothing)
            Brand_Make = MxDataUtility.TryGetValueFromReader(Of String)(reader, "Brand_Make", Nothing)
            Flavour_Model = MxDataUtility.TryGetValueFromReader(Of String)(reader, "Flavour_Model", Nothing)
            ItemSize = MxDataUtility.TryGetValueFromReader(Of String)(reader, "ItemSize", Nothing)
            BrandID = MxDataUtility.TryGetValueFromReader(Of Long?)(reader, "BrandID", Nothing)
        End Sub

    End Class

End Namespace
