Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' One cost row from an import, built from a dictionary of column values rather than from a
    ''' data reader.
    ''' </summary>
    Public Class EntitySalesItemCostImport
        Inherits ImportRecordBase

        Public Property ItemCode As String
        Public Property SalesItemID As Long
        Public Property StoreNumber As String
        Public Property EntityID As Long
        Public Property Zone As String
        Public Property ZoneID As Long
        Public Property CostType As String
        ''' <summary>
        ''' SalesItemID, EntityID, ZoneID and CostTypeEnum are not read from the row, so after
        ''' construction they are 0 and Unknown; only the text keys and the cost values come from
        ''' the import.
        ''' </summary>
        Public Property CostTypeEnum As EntitySalesItemCostType
        Public Property CostDate As DateTime
        Public Property SalesCost As Decimal
        Public Sub New(ByVal values As IDictionary)
            ' MyBase.New has to be the first statement, so the values go to the base before the
            ' inherited Field calls below run.
            MyBase.New(values)
            ItemCode = Field(Of String)("ItemCode")
            StoreNumber = Field(Of String)("StoreNumber")
            Zone = Field(Of String)("Zone")
            CostType = Field(Of String)("CostType")
            CostDate = Field(Of DateTime)("CostDate")
            SalesCost = Field(Of Decimal)("SalesCost")
        End Sub

    End Class

End Namespace
