Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' One sales item's POS settings as a flat row of 40 properties: item codes and flags, five
    ''' numbered chute code and quantity slots, eight numbered group code and ratio slots, discount
    ''' and tax settings, and the SalesItemID.
    ''' </summary>
    Public Class PosStmSalesItem

        ''' <summary>
        ''' HOProductCode and ProductCode, the last property, are two separate String columns, and
        ''' neither is derived from the other.
        ''' </summary>
        Public Property HOProductCode As String
        ''' <summary>
        ''' Condiment and StdRecipeCondiment are independent flags read from their own columns.
        ''' </summary>
        Public Property Condiment As Boolean
        ''' <summary>
        ''' A Decimal, so a fractional pack size is kept. PiecesType beside it is an integer code
        ''' whose values are not interpreted here.
        ''' </summary>
        Public Property PiecesPackSize As Decimal
        Public Property PiecesType As Integer
        Public Property StdRecipeCondiment As Boolean
        Public Property DisplayOnPack As Boolean
        Public Property DiscountAllowed As Boolean
        Public Property VoucherAllowed As Boolean
        Public Property OnPrepPrinters As Boolean
        ''' <summary>
        ''' The chute slots run 1 to 5 with no array behind them, so a sixth slot would need a new
        ''' property and a new read line in the constructor.
        ''' </summary>
        Public Property ChuteProductCode1 As String
        Public Property ChuteProductCode2 As String
        Public Property ChuteProductCode3 As String
        Public Property ChuteProductCode4 As String
        Public Property ChuteProductCode5 As String
        ''' <summary>
        ''' Quantities share the 1 to 5 numbering of the chute codes; only the names tie a quantity
        ''' to a code, not the class.
        ''' </summary>
        Public Property QuantityOfProduct1 As Decimal
        Public Property QuantityOfProduct2 As Decimal
        Public Property QuantityOfProduct3 As Decimal
        Public Property QuantityOfProduct4 As Decimal
        Public Property QuantityOfProduct5 As Decimal
        ''' <summary>
        ''' Group codes run 1 to 8, another fixed set of numbered properties.
        ''' </summary>
        Public Property GroupCode1 As String
        Public Property GroupCode2 As String
        Public Property GroupCode3 As String
        Public Property GroupCode4 As String
        Public Property GroupCode5 As String
        Public Property GroupCode6 As String
        Public Property GroupCode7 As String
        Public Property GroupCode8 As String
        ''' <summary>
        ''' Ratios are Decimal and numbered 1 to 8 like the group codes; nothing checks that they
        ''' add up to any total.
        ''' </summary>
        Public Property RatioOfGroup1 As Decimal
        Public Property RatioOfGroup2 As Decimal
        Public Property RatioOfGroup3 As Decimal
        Public Property RatioOfGroup4 As Decimal
        Public Property RatioOfGroup5 As Decimal
        Public Property RatioOfGroup6 As Decimal
        Public Property RatioOfGroup7 As Decimal
        Public Property RatioOfGroup8 As Decimal
        ''' <summary>
        ''' DiscountType is an Integer code read from a different column than DiscountAllowed.
        ''' </summary>
        Public Property DiscountType As Integer
        Public Property TakeawayTaxExempt As Boolean
        Public Property OnPrepScreensDeft As Boolean
        Public Property SalesItemID As Long
        Public Property ProductCode As String

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads all 40 columns of the current row by property name, in declaration order, so it
        ''' expects Read to have returned True. The order of reads has no effect since each is by
        ''' name.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            HOProductCode = MxDataUtility.TryGetValueFromReader(Of String)(reader, "HOProductCode", Nothing)
            ' With Nothing as the last argument, Of Boolean gives False, Of Decimal 0D and Of
            ' Integer 0, so an unset flag, quantity or ratio looks the same as a stored zero.
            Condiment = MxDataUtility.TryGetValueFromReader(Of Boolean)(reader, "Condiment", Nothing)
            PiecesPackSize = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "PiecesPackSize", Nothing)
            PiecesType = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "PiecesType", Nothing)
            StdRecipeCondiment = MxDataUtility.TryGetValueFromReader(Of Boolean)(reader, "StdRecipeCondiment", Nothing)
            DisplayOnPack = MxDataUtility.TryGetValueFromReader(Of Boolean)(reader, "DisplayOnPack", Nothing)
            DiscountAllowed = MxDataUtility.TryGetValueFromReader(Of Boolean)(reader, "DiscountAllowed", Nothing)
            VoucherAllowed = MxDataUtility.TryGetValueFromReader(Of Boolean)(reader, "VoucherAllowed", Nothing)
            OnPrepPrinters = MxDataUtility.TryGetValueFromReader(Of Boolean)(reader, "OnPrepPrinters", Nothing)
            ' For String reads Nothing stays a null reference, so chute and group codes can be
            ' Nothing and should be tested before use.
            ChuteProductCode1 = MxDataUtility.TryGetValueFromReader(Of String)(reader, "ChuteProductCode1", Nothing)
            ChuteProductCode2 = MxDataUtility.TryGetValueFromReader(Of String)(reader, "ChuteProductCode2", Nothing)
            ChuteProductCode3 = MxDataUtility.TryGetValueFromReader(Of String)(reader, "ChuteProductCode3", Nothing)
            ChuteProductCode4 = MxDataUtility.TryGetValueFromReader(Of String)(reader, "ChuteProductCode4", Nothing)
            ChuteProductCode5 = MxDataUtility.TryGetValueFromReader(Of String)(reader, "ChuteProductCode5", Nothing)
            QuantityOfProduct1 = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "QuantityOfProduct1", Nothing)
            QuantityOfProduct2 = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "QuantityOfProduct2", Nothing)
            QuantityOfProduct3 = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "QuantityOfProduct3", Nothing)
            QuantityOfProduct4 = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "QuantityOfProduct4", Nothing)
            QuantityOfProduct5 = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "QuantityOfProduct5", Nothing)
            GroupCode1 = MxDataUtility.TryGetValueFromReader(Of String)(reader, "GroupCode1", Nothing)
            GroupCode2 = MxDataUtility.TryGetValueFromReader(Of String)(reader, "GroupCode2", Nothing)
            GroupCode3 = MxDataUtility.TryGetValueFromReader(Of String)(reader, "GroupCode3", Nothing)
            GroupCode4 = MxDataUtility.TryGetValueFromReader(Of String)(reader, "GroupCode4", Nothing)
            GroupCode5 = MxDataUtility.TryGetValueFromReader(Of String)(reader, "GroupCode5", Nothing)
            GroupCode6 = MxDataUtility.TryGetValueFromReader(Of String)(reader, "GroupCode6", Nothing)
            GroupCode7 = MxDataUtility.TryGetValueFromReader(Of String)(reader, "GroupCode7", Nothing)
            GroupCode8 = MxDataUtility.TryGetValueFromReader(Of String)(reader, "GroupCode8", Nothing)
            RatioOfGroup1 = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "RatioOfGroup1", Nothing)
            RatioOfGroup2 = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "RatioOfGroup2", Nothing)
            RatioOfGroup3 = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "RatioOfGroup3", Nothing)
            RatioOfGroup4 = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "RatioOfGroup4", Nothing)
            RatioOfGroup5 = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "RatioOfGroup5", Nothing)
            RatioOfGroup6 = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "RatioOfGroup6", Nothing)
            RatioOfGroup7 = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "RatioOfGroup7", Nothing)
            RatioOfGroup8 = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "RatioOfGroup8", Nothing)
            DiscountType = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "DiscountType", Nothing)
            ' TakeawayTaxExempt and OnPrepScreensDeft are the last flags; OnPrepScreensDeft keeps
            ' that exact spelling in both property and column.
            TakeawayTaxExempt = MxDataUtility.TryGetValueFromReader(Of Boolean)(reader, "TakeawayTaxExempt", Nothing)
            OnPrepScreensDeft = MxDataUtility.TryGetValueFromReader(Of Boolean)(reader, "OnPrepScreensDeft", Nothing)
            ' SalesItemID is a Long, so the Nothing default makes it 0 if the column gives no
            ' value.
            SalesItemID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "SalesItemID", Nothing)
            ProductCode = MxDataUtility.TryGetValueFromReader(Of String)(reader, "ProductCode", Nothing)
        End Sub

    End Class

End Namespace
