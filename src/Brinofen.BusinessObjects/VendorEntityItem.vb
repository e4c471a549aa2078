Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Filled only through its properties; there is no reader constructor.
    ''' </summary>
    Public Class VendorEntityItem

        Public Property ItemID As Long
        Public Property PurchaseUnit As String
        Public Property PurchasePrice As Decimal
        ''' <summary>
        ''' Nullable, so Nothing leaves the vendor unset, while ItemID and EntityID fall to 0 when
        ''' unset.
        ''' </summary>
        Public Property VendorID As Long?
        Public Property VendorEntityItemID As Long
        Public Property VendorCode As String
        Public Property VendorDescription As String
        ''' <summary>
        ''' Starts as Nothing, not as an empty list, until a caller assigns one.
        ''' </summary>
        Public Property EntityIds As List(Of Long)
        Public Property UpdateEntityItemPurchaseUnit As Boolean
        Public Property UpdateEntityItemStockTakeInner As Boolean
        Public Property UpdateEntityItemPerformStockCount As Boolean
        Public Property EntityID As Long
        Public Property StandardOrderQty As Double
        Public Property OrderRatio As Decimal
        Public Property PerformStockCount As Boolean
        Public Property StockCountUnit2ID As Long
        Public Property StockCountUnit2Name As String
        ''' <summary>
        ''' A Byte, while the import gives SetCostToLastPurchasePrice as a string.
        ''' </summary>
        Public Property UpdateWithLastPurchasePrice As Byte
        Public Property MaxOrderQty As Decimal
        Public Property MinOrderQty As Decimal
        ''' <summary>
        ''' Nullable dates, so Nothing means there is no introduction or discontinue date.
        ''' </summary>
        Public Property IntroductionDate As Date?
        Public Property DiscontinueDate As Date?
        Public Property DiscontinueDateOverrideEnabled As Boolean
        Public Property RestrictedOrder As Integer
        Public Property DiscontinueDateOverridden As Short

        Public Sub New()
        End Sub

    End Class

End Namespace
