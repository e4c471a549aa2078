Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' One stock adjustment: entity, item and period, the clerk, its type, date, amount and
    ''' quantity, four stock-on-hand figures with their units, a reason, linked sales item and waste
    ''' IDs, and a comment. TransactionStockAdjustExport inherits all of it.
    ''' </summary>
    Public Class TransactionStockAdjust

        Public Property TransactionStockAdjustID As Long
        Public Property EntityID As Long
        Public Property ItemID As Long
        ''' <summary>
        ''' String here, while TransactionStatus and TransactionSalesItem keep FiscalYear as
        ''' Integer. A numeric column value is converted to its digits as text on assignment, so
        ''' comparisons across these types need a conversion.
        ''' </summary>
        Public Property FiscalYear As String
        Public Property StartDate As DateTime
        Public Property EndDate As DateTime
        Public Property PeriodNo As Integer
        Public Property ClerkID As Long
        Public Property ClerkName As String
        Public Property AdjustType As String
        Public Property ApplyDate As DateTime
        ''' <summary>
        ''' The amount is Decimal while the adjusted quantity and stock-on-hand figures are Double,
        ''' so the value ReadField returns is converted to different types on those lines.
        ''' </summary>
        Public Property StockAdjust_amt As Decimal
        Public Property StockAdjust_qty As Double
        ''' <summary>
        ''' StockOnHand1 to StockOnHand4 pair by number with StockUnit1 to StockUnit4. Each is read
        ''' from its own column, and this class does not check that a quantity has a unit.
        ''' </summary>
        Public Property StockOnHand1 As Double
        Public Property StockOnHand2 As Double
        Public Property StockOnHand3 As Double
        Public Property StockOnHand4 As Double
        Public Property StockUnit1 As String
        Public Property StockUnit2 As String
        Public Property StockUnit3 As String
        Public Property StockUnit4 As String
        Public Property Reason As String
        Public Property SalesItemID As Long
        ''' <summary>
        ''' A plain DateTime, unlike the nullable BusinessDay of TransactionSalesItem, so it has no
        ''' state for a missing day.
        ''' </summary>
        Public Property BusinessDay As DateTime
        Public Property TransactionWasteID As Long
        Public Property Comment As String

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads all 26 properties from the reader's current row, each by the column of its own
        ''' name, without calling Read. Each ReadField result is converted to the property's type on
        ''' assignment, so a value that cannot convert raises an exception at that line and no
        ''' partly filled object is returned.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            TransactionStockAdjustID = ReadField(reader, "TransactionStockAdjustID")
            EntityID = ReadField(reader, "EntityID")
            ItemID = ReadField(reader, "ItemID")
            FiscalYear = ReadField(reader, "FiscalYear")
            StartDate = ReadField(reader, "StartDate")
            EndDate = ReadField(reader, "EndDate")
            PeriodNo = ReadField(reader, "PeriodNo")
            ClerkID = ReadField(reader, "ClerkID")
            ClerkName = ReadField(reader, "ClerkName")
            AdjustType = ReadField(reader, "AdjustType")
            ApplyDate = ReadField(reader, "ApplyDate")
            StockAdjust_amt = ReadField(reader, "StockAdjust_amt")
            StockAdjust_qty = ReadField(reader, "StockAdjust_qty")
            StockOnHand1 = ReadField(reader, "StockOnHand1")
            StockOnHand2 = ReadField(reader, "StockOnHand2")
            StockOnHand3 = ReadField(reader, "StockOnHand3")
            StockOnHand4 = ReadField(reader, "StockOnHand4")
            StockUnit1 = ReadField(reader, "StockUnit1")
            StockUnit2 = ReadField(reader, "StockUnit2")
            StockUnit3 = ReadField(reader, "StockUnit3")
            StockUnit4 = ReadField(reader, "StockUnit4")
            Reason = ReadField(reader, "Reason")
            SalesItemID = ReadField(reader, "SalesItemID")
            BusinessDay = ReadField(reader, "BusinessDay")
            TransactionWasteID = ReadField(reader, "TransactionWasteID")
            Comment = ReadField(reader, "Comment")
        End Sub

    End Class

    ''' <summary>
    ''' The list form of TransactionStockAdjust. Items are kept in the order the reader returned
    ''' them.
    ''' </summary>
    Public Class TransactionStockAdjustList
        Inherits List(Of TransactionStockAdjust)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Consumes every remaining row, one TransactionStockAdjust per row, and leaves the reader
        ''' open for the caller to close. Zero rows give an empty list.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            While reader.Read()
                Add(New TransactionStockAdjust(reader, includeLinkedObjectData))
            End While
        End Sub

    End Class

End Namespace
