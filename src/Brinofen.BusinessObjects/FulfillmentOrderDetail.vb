Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    Public Class FulfillmentOrderDetail

        Public Property TransactionFulfillmentOrderDetailID As TKey
        Public Property TransactionFulfillmentOrderID As Long
        Public Property OrderQty As Double
        Public Property FulfillmentDetailStatus As String
        Public Property CommitedQty As Double
        Public Property AllocateQty As Double
        Public Property HasGeneratedProductionOrder As Boolean
        Public Property GeneratedProductionOrderID As Nullable(Of Integer)
        Public Property BackorderQty As TValue
        Public Property ItemID As Long
        Public Property OrderItemCode As String
        Public Property RequiredDate As DateTime
        Public Property OrderPurchaseUnitCode As String
        Public Property GeneratedSupplyOrderID As Nullable(Of Long)
        Public Property State As State
        Public Property PickQty As Double
        Public Property PackQty As Double
        Public Property DispatchQty As Double
        Public Property OrderItemConvRate As Decimal
        Public Property OrderSaleUnitPrice As Decimal
        Public Property HasGeneratedSupplyOrder As Boolean
        Public Property TransactionSupplyOrderDetailID As Long
        Public Property ReturnQty As Decimal

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader)
            TransactionFulfillmentOrderID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "TransactionFulfillmentOrderID", Nothing)
            OrderQty = MxDataUtility.TryGetValueFromReader(Of Double)(reader, "OrderQty", Nothing)
            FulfillmentDetailStatus = MxDataUtility.TryGetValueFromReader(Of String)(reader, "FulfillmentDetailStatus", Nothing)
            CommitedQty = MxDataUtility.TryGetValueFromReader(Of Double)(reader, "CommitedQty", Nothing)
            AllocateQty = MxDataUtility.TryGetValueFromReader(Of Double)(reader, "AllocateQty", Nothing)
            HasGeneratedProductionOrder = MxDataUtility.TryGetValueFromReader(Of Boolean)(reader, "HasGeneratedProductionOrder", Nothing)
            ItemID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "ItemID", Nothing)
            OrderItemCode = MxDataUtility.TryGetValueFromReader(Of String)(reader, "OrderItemCode", Nothing)
            RequiredDate = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "RequiredDate", Nothing)
            OrderPurchaseUnitCode = MxDataUtility.TryGetValueFromReader(Of String)(reader, "OrderPurchaseUnitCode", Nothing)
            PickQty = MxDataUtility.TryGetValueFromReader(Of Double)(reader, "PickQty", Nothing)
            PackQty = MxDataUtility.TryGetValueFromReader(Of Double)(reader, "PackQty", Nothing)
            DispatchQty = MxDataUtility.TryGetValueFromReader(Of Double)(reader, "DispatchQty", Nothing)
            OrderItemConvRate = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "OrderItemConvRate", Nothing)
            OrderSaleUnitPrice = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "OrderSaleUnitPrice", Nothing)
            HasGeneratedSupplyOrder = MxDataUtility.TryGetValueFromReader(Of Boolean)(reader, "HasGeneratedSupplyOrder", Nothing)
            TransactionSupplyOrderDetailID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "TransactionSupplyOrderDetailID", Nothing)
            ReturnQty = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "ReturnQty", Nothing)
        End Sub

    End Class

End Namespace
