Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' One sales item row from an import, built from a dictionary of column values rather than from
    ''' a data reader.
    ''' </summary>
    Public Class EntitySalesItemImport
        Inherits ImportRecordBase

        Public Property ItemCode As String
        Public Property SalesItemID As Long
        Public Property StoreNumber As String
        ''' <summary>
        ''' SalesItemID, EntityID and ZoneID are not read from the row and stay 0 after
        ''' construction; only the text keys ItemCode, StoreNumber and Zone come from the import.
        ''' </summary>
        Public Property EntityID As Long
        Public Property Zone As String
        Public Property ZoneID As Long
        Public Property Status As String
        Public Property InUse As String
        Public Property Taxable As String
        ''' <summary>
        ''' IsTaxable and IsWaste are not worked out here and stay False after construction, while
        ''' Taxable and Waste keep the raw text.
        ''' </summary>
        Public Property IsTaxable As Boolean
        Public Property Waste As String
        Public Property IsWaste As Boolean
        Public Property UnitSellingPrice As Decimal
        Public Sub New(ByVal values As IDictionary)
            ' MyBase.New runs first, so the inherited Field lookups that follow work on this row's
            ' values.
            MyBase.New(values)
            ItemCode = Field(Of String)("ItemCode")
            StoreNumber = Field(Of String)("StoreNumber")
            Zone = Field(Of String)("Zone")
            Status = Field(Of String)("Status")
            Taxable = Field(Of String)("Taxable")
            Waste = Field(Of String)("Waste")
            UnitSellingPrice = Field(Of Decimal)("UnitSellingPrice")
        End Sub

    End Class

End Namespace
