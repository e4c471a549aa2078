Namespace Global.Brinofen.BusinessObjects

    Public Class EntitySalesItemImport
        Inherits ImportRecordBase

        Public Property ItemCode As String
        Public Property SalesItemID As Long
        Public Property StoreNumber As String
        Public Property EntityID As Long
        Public Property Zone As String
        Public Property ZoneID As Integer
        Public Property Status As String
        Public Property InUse As Integer
        Public Property Taxable As String
        Public Property IsTaxable As Integer
        Public Property Waste As String
        Public Property IsWaste As Integer
        Public Sub New(ByVal values As IDictionary)
            MyBase.New(values)
            ItemCode = Field(Of String)("ItemCode")
            StoreNumber = Field(Of String)("StoreNumber")
            Zone = Field(Of String)("Zone")
            Status = Field(Of String)("Status")
            Taxable = Field(Of String)("Taxable")
            Waste = Field(Of String)("Waste")
        End Sub

    End Class

End Namespace
