Imports RENVATEC.Utilities

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>A line of a fulfilment order: the item, the quantities through the workflow, and the orders generated to fill it.</summary>
    Public Class FulfillmentOrderDetail

        ''' <summary>
        ''' This is the key FulfillmentOrderDetailCollection indexes by; set it before adding a line
        ''' there and keep it unchanged while the line is in one.
        ''' </summary>
        Public Property TransactionFulfillmentOrderDetailID As Long
        ''' <summary>
        ''' Links the line to its FulfillmentOrder through that order's
        ''' TransactionFulfillmentOrderID.
        ''' </summary>
        Public Property TransactionFulfillmentOrderID As Long
        Public Property TransactionSupplyOrderDetailID As Long
        Public Property ItemID As Long
        Public Property OrderItemCode As String
        Public Property OrderPurchaseUnitCode As String
        ''' <summary>
        ''' The conversion rate, the price and ReturnQty are Decimal, while OrderQty through
        ''' DispatchQty are Double, so arithmetic across them converts between the two types.
        ''' </summary>
        Public Property OrderItemConvRate As Decimal
        Public Property OrderSaleUnitPrice As Decimal
        Public Property RequiredDate As DateTime
        ''' <summary>
        ''' The Short status code behind the State property, using the same FulfillmentState codes
        ''' as the order's FulfillmentStatus.
        ''' </summary>
        Public Property FulfillmentDetailStatus As Short
        Public Property OrderQty As Double
        Public Property CommitedQty As Double
        Public Property AllocateQty As Double
        Public Property BackorderQty As Double
        Public Property PickQty As Double
        Public Property PackQty As Double
        Public Property DispatchQty As Double
        Public Property ReturnQty As Decimal
        ''' <summary>
        ''' A separate Boolean from the ID below; Nothing as its fallback gives False.
        ''' </summary>
        Public Property HasGeneratedProductionOrder As Boolean
        ''' <summary>
        ''' Nullable, so a line with no generated production order can hold Nothing instead of 0;
        ''' this ID is Integer, while GeneratedSupplyOrderID is Long.
        ''' </summary>
        Public Property GeneratedProductionOrderID As Nullable(Of Integer)
        Public Property HasGeneratedSupplyOrder As Boolean
        Public Property GeneratedSupplyOrderID As Nullable(Of Long)

        ''' <summary>The workflow state, kept as FulfillmentDetailStatus so that a state-engine transition is what gets saved.</summary>
        Public Property State As State
            Get
                ' Same pattern as FulfillmentOrder.State: a status of 5 is cast to
                ' FulfillmentState.Backorder and wrapped in a new State on each read, so edits to
                ' the returned State are lost unless it is assigned back.
                Return New State(CType(FulfillmentDetailStatus, FulfillmentState))
            End Get
            Set(value As State)
                ' Keeps only value.Value as a Short; assigning Nothing fails on the .Value access.
                FulfillmentDetailStatus = Convert.ToInt16(value.Value)
            End Set
        End Property

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads only the current row; FulfillmentOrderDetailCollection and
        ''' FulfillmentOrderDetailList call Read before each one.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader)
            TransactionFulfillmentOrderDetailID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "TransactionFulfillmentOrderDetailID", Nothing)
            TransactionFulfillmentOrderID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "TransactionFulfillmentOrderID", Nothing)
            TransactionSupplyOrderDetailID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "TransactionSupplyOrderDetailID", Nothing)
            ItemID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "ItemID", Nothing)
            OrderItemCode = MxDataUtility.TryGetValueFromReader(Of String)(reader, "OrderItemCode", Nothing)
            OrderPurchaseUnitCode = MxDataUtility.TryGetValueFromReader(Of String)(reader, "OrderPurchaseUnitCode", Nothing)
            OrderItemConvRate = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "OrderItemConvRate", Nothing)
            OrderSaleUnitPrice = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "OrderSaleUnitPrice", Nothing)
            RequiredDate = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "RequiredDate", Nothing)
            ' Short, as FulfillmentState is declared As Short.
            FulfillmentDetailStatus = MxDataUtility.TryGetValueFromReader(Of Short)(reader, "FulfillmentDetailStatus", Nothing)
            OrderQty = MxDataUtility.TryGetValueFromReader(Of Double)(reader, "OrderQty", Nothing)
            CommitedQty = MxDataUtility.TryGetValueFromReader(Of Double)(reader, "CommitedQty", Nothing)
            AllocateQty = MxDataUtility.TryGetValueFromReader(Of Double)(reader, "AllocateQty", Nothing)
            BackorderQty = MxDataUtility.TryGetValueFromReader(Of Double)(reader, "BackorderQty", Nothing)
            PickQty = MxDataUtility.TryGetValueFromReader(Of Double)(reader, "PickQty", Nothing)
            PackQty = MxDataUtility.TryGetValueFromReader(Of Double)(reader, "PackQty", Nothing)
            DispatchQty = MxDataUtility.TryGetValueFromReader(Of Double)(reader, "DispatchQty", Nothing)
            ' ReturnQty is read as Decimal, unlike the Double quantities read above it.
            ReturnQty = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "ReturnQty", Nothing)
            HasGeneratedProductionOrder = MxDataUtility.TryGetValueFromReader(Of Boolean)(reader, "HasGeneratedProductionOrder", Nothing)
            ' Nothing as the fallback for a Nullable type gives an empty value, not 0, so callers
            ' check HasValue before using the ID.
            GeneratedProductionOrderID = MxDataUtility.TryGetValueFromReader(Of Nullable(Of Integer))(reader, "GeneratedProductionOrderID", Nothing)
            HasGeneratedSupplyOrder = MxDataUtility.TryGetValueFromReader(Of Boolean)(reader, "HasGeneratedSupplyOrder", Nothing)
            GeneratedSupplyOrderID = MxDataUtility.TryGetValueFromReader(Of Nullable(Of Long))(reader, "GeneratedSupplyOrderID", Nothing)
        End Sub

    End Class

End Namespace
