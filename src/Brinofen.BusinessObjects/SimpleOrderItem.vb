Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Carries an order line's stock levels, safety stock, units, tax flag and order settings. It
    ''' has no reader constructor, so every value is set by the caller.
    ''' </summary>
    Public Class SimpleOrderItem

        Public Property fOnHand_qty As Decimal
        Public Property BackOrder_qty As Decimal
        Public Property SafetyStockUnit As String
        Public Property SafetyStockNumber As Decimal
        Public Property MinLevel_qty As Decimal
        Public Property MaxLevel_qty As Decimal
        Public Property MultiOrder As MultiOrderEnum
        Public Property InventoryUnit As String
        Public Property TaxableFlag As Boolean
        ''' <summary>
        ''' AutoOrderTypeID and StockroomParentItemId are nullable, so Nothing stays distinct from
        ''' 0. The other numeric properties start at 0.
        ''' </summary>
        Public Property AutoOrderTypeID As Long?
        Public Property UPTQty As Decimal
        Public Property ItemID As Long
        Public Property StockroomParentItemId As Long?
        Public Property BuildToLevel_qty As Decimal

        Public Sub New()
        End Sub

    End Class

End Namespace
