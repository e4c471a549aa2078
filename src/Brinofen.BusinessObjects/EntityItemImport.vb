Namespace Global.Brinofen.BusinessObjects

    Public Class EntityItemImport
        Inherits ImportRecordBase

        Public Property StoreNumber As String
        Public Property EntityID As Long?
        Public Property Zone As String
        Public Property ZoneID As Integer?
        Public Property ItemCode As String
        Public Property ItemID As Long
        Public Property InventoryUnit As String
        Public Property OrderCategory As String
        Public Property OrderCategoryID As Long
        Public Property StockTakeOuter As String
        Public Property StockTakeOuterID As Long
        Public Property StockTakeInner As String
        Public Property StockTakeInnerID As Long
        Public Property StockTakeUnit4 As String
        Public Property StockTakeUnit4ID As Long
        Public Property ReportingUnit As String
        Public Property ReportingUnitID As Long
        Public Property ForecastSimilarToItemCode As String
        Public Property ForecastSimilarToItemID As Long
        Public Property ForecastSimilarToItemCodeActive As Boolean
        Public Property DefaultVendorCode As String
        Public Property DefaultVendorID As Long
        Public Property DiscontinueDate As DateTime
        Public Property ReceiveUnit As String
        Public Property ReceiveUnitID As Long
        Public Sub New(ByVal values As IDictionary)
            MyBase.New(values)
            StoreNumber = Field(Of String)("StoreNumber")
            Zone = Field(Of String)("Zone")
            ItemCode = Field(Of String)("ItemCode")
            OrderCategory = Field(Of String)("OrderCategory")
            StockTakeOuter = Field(Of String)("StockTakeOuter")
            StockTakeInner = Field(Of String)("StockTakeInner")
            StockTakeUnit4 = Field(Of String)("StockTakeUnit4")
            ReportingUnit = Field(Of String)("ReportingUnit")
            ForecastSimilarToItemCode = Field(Of String)("ForecastSimilarToItemCode")
            DefaultVendorCode = Field(Of String)("DefaultVendorCode")
            ReceiveUnit = Field(Of String)("ReceiveUnit")
        End Sub

    End Class

End Namespace
