Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' One imported sales item master record. It holds group, department, category and brand names
    ''' as text next to nullable IDs, and the constructor does not read those IDs from the
    ''' dictionary.
    ''' </summary>
    Public Class SalesItemMasterImport
        Inherits ImportRecordBase

        ''' <summary>
        ''' This flag, UomExist, CountryCode and the four nullable IDs are never set by the
        ''' constructor. They start as False or Nothing and change only if other code assigns them.
        ''' </summary>
        Public Property UpdateEntitySalesItemStatus As Boolean
        Public Property ProductCostClassificationDescription As String
        Public Property ItemType As String
        Public Property GroupName As String
        Public Property ItemGroupID As Long?
        Public Property DepartmentName As String
        Public Property ItemDepartmentID As Long?
        Public Property CategoryName As String
        Public Property ItemCategoryID As Long?
        Public Property UomExist As Boolean
        Public Property SellingUOM As String
        Public Property SellingAmount As Decimal
        Public Property Brand As String
        Public Property BrandID As Long?
        Public Property ItemCode As String
        Public Property Description As String
        Public Property UnitSellingPrice As Decimal
        Public Property Barcode As String
        Public Property BrandMake As String
        Public Property Flavour As String
        Public Property Size As String
        Public Property Status As String
        Public Property CountryCode As String

        ''' <summary>
        ''' After the base constructor takes the dictionary, sixteen fields are read by key.
        ''' SellingAmount and UnitSellingPrice are read as Decimal and the rest as String.
        ''' </summary>
        Public Sub New(ByVal values As IDictionary)
            MyBase.New(values)
            ProductCostClassificationDescription = Field(Of String)("ProductCostClassificationDescription")
            ItemType = Field(Of String)("ItemType")
            GroupName = Field(Of String)("GroupName")
            DepartmentName = Field(Of String)("DepartmentName")
            CategoryName = Field(Of String)("CategoryName")
            SellingUOM = Field(Of String)("SellingUOM")
            SellingAmount = Field(Of Decimal)("SellingAmount")
            Brand = Field(Of String)("Brand")
            ItemCode = Field(Of String)("ItemCode")
            Description = Field(Of String)("Description")
            UnitSellingPrice = Field(Of Decimal)("UnitSellingPrice")
            Barcode = Field(Of String)("Barcode")
            ' The dictionary key here is BrandMake without an underscore, whereas SalesItem names
            ' its property Brand_Make.
            BrandMake = Field(Of String)("BrandMake")
            Flavour = Field(Of String)("Flavour")
            Size = Field(Of String)("Size")
            Status = Field(Of String)("Status")
        End Sub

    End Class

End Namespace
