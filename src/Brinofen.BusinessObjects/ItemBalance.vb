Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Holds per-period quantity and amount columns alongside EntityID, ItemID, FiscalYear and
    ''' PeriodNo. Nothing here sums or checks them.
    ''' </summary>
    Public Class ItemBalance

        Public Property ItemBalanceID As Long
        Public Property EntityID As Long
        Public Property ItemID As Long
        Public Property FiscalYear As String
        Public Property PeriodNo As Integer
        Public Property StartDate As DateTime
        Public Property EndDate As DateTime
        ''' <summary>
        ''' The quantities are Double and the two amounts, PurchaseAmount and SalesAmount, are
        ''' Decimal.
        ''' </summary>
        Public Property OpeningQty As Double
        Public Property PurchaseQty As Double
        Public Property PurchaseAmount As Decimal
        Public Property ReturnQty As Double
        Public Property SalesQty As Double
        Public Property SalesAmount As Decimal
        Public Property WasteQty As Double
        Public Property TransferInQty As Double
        Public Property TransferOutQty As Double
        Public Property ProductionQty As Double
        Public Property StockCountQty As Double
        ''' <summary>
        ''' Qty is read from its own column; this class does not derive it from OpeningQty and the
        ''' movement quantities.
        ''' </summary>
        Public Property Qty As Double

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads the current row through ReadField instead of TryGetValueFromReader. One call form
        ''' serves every property, and a VB function cannot differ by return type, so each result is
        ''' converted to Long, String, Integer, DateTime, Double or Decimal on assignment.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            ItemBalanceID = ReadField(reader, "ItemBalanceID")
            EntityID = ReadField(reader, "EntityID")
            ItemID = ReadField(reader, "ItemID")
            FiscalYear = ReadField(reader, "FiscalYear")
            PeriodNo = ReadField(reader, "PeriodNo")
            StartDate = ReadField(reader, "StartDate")
            EndDate = ReadField(reader, "EndDate")
            OpeningQty = ReadField(reader, "OpeningQty")
            PurchaseQty = ReadField(reader, "PurchaseQty")
            PurchaseAmount = ReadField(reader, "PurchaseAmount")
            ReturnQty = ReadField(reader, "ReturnQty")
            SalesQty = ReadField(reader, "SalesQty")
            SalesAmount = ReadField(reader, "SalesAmount")
            WasteQty = ReadField(reader, "WasteQty")
            TransferInQty = ReadField(reader, "TransferInQty")
            TransferOutQty = ReadField(reader, "TransferOutQty")
            ProductionQty = ReadField(reader, "ProductionQty")
            StockCountQty = ReadField(reader, "StockCountQty")
            Qty = ReadField(reader, "Qty")
        End Sub

    End Class

End Namespace
