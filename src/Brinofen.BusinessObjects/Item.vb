Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Holds one row of item data as plain properties. Unlike Invoice, it has no base class and is
    ''' not marked Serializable, and nothing in it is computed or validated.
    ''' </summary>
    Public Class Item

        Public Property InventoryUnit As String
        ''' <summary>
        ''' TaxableFlag is one of six Byte properties, along with PerformStockTake, PerformForecast,
        ''' EasyOrderFlag, MultiOrder and UPTDepletionItem. As Bytes they can hold values other than
        ''' 0 and 1, whereas the seven Boolean flags hold only True or False.
        ''' </summary>
        Public Property TaxableFlag As Byte
        Public Property ItemType As String
        ''' <summary>
        ''' StocktakeUnit1, StocktakeUnit2 and StocktakeUnit4 are strings read from separate
        ''' columns. StocktakeUnit1ID further down is a Short from its own column, and nothing here
        ''' keeps it in step with StocktakeUnit1.
        ''' </summary>
        Public Property StocktakeUnit2 As String
        Public Property StocktakeUnit4 As String
        Public Property InventoryUpdateMethod As String
        ''' <summary>
        ''' ItemCode, Description, Barcode and OuterBarcode are free strings; this class enforces no
        ''' uniqueness, length or format on them.
        ''' </summary>
        Public Property ItemCode As String
        Public Property Description As String
        Public Property Barcode As String
        ''' <summary>
        ''' GroupID, like every other ...ID property here except four, is a Long. PreparationUnitID,
        ''' ProductionUnitID, YieldUnitID and StocktakeUnit1ID are Short and cannot hold values
        ''' above 32767.
        ''' </summary>
        Public Property GroupID As Long
        Public Property ItemKitID As Long
        Public Property Supplier As String
        ''' <summary>
        ''' SalesUnitPrice, InventoryUnitCost, AverageCost and LastCost are Decimal values read as
        ''' stored. This class neither computes an average nor updates LastCost.
        ''' </summary>
        Public Property SalesUnitPrice As Decimal
        Public Property Brand_Make As String
        Public Property Flavour_Model As String
        Public Property ItemSize As String
        Public Property PurchaseUnit As String
        Public Property ItemClassID As Long
        Public Property SalesUnit As String
        Public Property InventoryUnitCost As Decimal
        Public Property PerformStockTake As Byte
        Public Property PerformStockTakeAnalysis As Boolean
        Public Property PerformSalesAnalysis As Boolean
        Public Property ItemSalesCategoryID As Long
        Public Property SubCategoryID As Long
        ''' <summary>
        ''' BaseUnit, InventoryUnit, PurchaseUnit, SalesUnit and ForecastUnit are unit names held as
        ''' strings; no conversion factors between them are kept here.
        ''' </summary>
        Public Property BaseUnit As String
        Public Property PerformForecast As Byte
        Public Property ForecastUnit As String
        Public Property ClassCode As String
        ''' <summary>
        ''' TrackSalesFlag and TrackSales are two independent Boolean columns. The reader sets each
        ''' from its own column, so their values can disagree.
        ''' </summary>
        Public Property TrackSalesFlag As Boolean
        Public Property AverageCost As Decimal
        Public Property LastCost As Decimal
        ''' <summary>
        ''' The date properties are plain DateTime, not nullable. An item built with the
        ''' parameterless constructor has DateTime.MinValue in each of them.
        ''' </summary>
        Public Property LastSalesDate As DateTime
        Public Property LastSalesReturnDate As DateTime
        ''' <summary>
        ''' LastPurcahseDate and LastPurchaseRetrunDate are spelled the same as the column strings
        ''' the reader constructor passes. A rename of either property must keep its string matching
        ''' the database column.
        ''' </summary>
        Public Property LastPurcahseDate As DateTime
        Public Property LastPurchaseRetrunDate As DateTime
        Public Property LastVendor As String
        Public Property ManufacturerID As Long
        Public Property EasyOrderFlag As Byte
        Public Property ItemRoyaltyGroupID As Long
        Public Property SubGroupID As Long
        Public Property StocktakeUnit1 As String
        Public Property TrackSales As Boolean
        Public Property Rebate As String
        Public Property StocktakeGroupID As Long
        Public Property YieldClassID As Long
        Public Property IncludeInYield As Boolean
        ''' <summary>
        ''' LastPriceChange is a String, not a date or an amount, and it is read as one.
        ''' </summary>
        Public Property LastPriceChange As String
        Public Property LastPriceChangeUpdatedBy As String
        Public Property CountType As Long
        Public Property OtherID As Long
        Public Property OrderClassID As Long
        Public Property MultiOrder As Byte
        ''' <summary>
        ''' ExpiryTime is a Decimal; this class does not fix its unit.
        ''' </summary>
        Public Property ExpiryTime As Decimal
        Public Property OrderCategoryID As Long
        Public Property LocalOrderItem As String
        Public Property IncludeInForecast As Boolean
        Public Property Description2 As String
        Public Property PurchasesItemDeptID As Long
        Public Property BrandID As Long
        Public Property PreparationUnitID As Short
        Public Property PreparationGroupID As Long
        Public Property PreparationThawGroupID As Long
        ''' <summary>
        ''' GenericItem and ReplacementItem are stored as strings rather than as Long IDs like
        ''' ItemID.
        ''' </summary>
        Public Property GenericItem As String
        Public Property ReplacementItem As String
        Public Property OuterBarcode As String
        Public Property ProductionUnitID As Short
        Public Property YieldUnitID As Short
        Public Property YieldQty As Decimal
        ''' <summary>
        ''' BOMQty is Decimal here but Double in ItemBOM, so moving a value between the two converts
        ''' it. YieldQty, LowVariance and HighVariance are Decimal as well.
        ''' </summary>
        Public Property BOMQty As Decimal
        Public Property LowVariance As Decimal
        Public Property HighVariance As Decimal
        Public Property UPTDepletionItem As Byte
        Public Property PullFromStockroom As String
        Public Property IngredientTypeID As Long
        Public Property NewItemComment As String
        ''' <summary>
        ''' ItemID is read like the other columns, and nothing here requires it to be non-zero.
        ''' </summary>
        Public Property ItemID As Long
        Public Property ZeroLineOnDeliveryFlag As Boolean
        ''' <summary>
        ''' BOMImportHash is kept as a string; this class neither computes nor checks it.
        ''' </summary>
        Public Property BOMImportHash As String
        Public Property StocktakeUnit1ID As Short

        ''' <summary>
        ''' Leaves every property at its default: Nothing for strings, 0 for numbers and Byte flags,
        ''' False for Booleans and DateTime.MinValue for dates.
        ''' </summary>
        Public Sub New()
        End Sub

        ''' <summary>
        ''' Maps the reader's current row onto every property, in declaration order, each from the
        ''' column spelled like the property. It does not call Read, so the caller must position the
        ''' reader first.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader)
            ' Each type argument matches its property's type (String, Byte, Long, Decimal,
            ' Boolean, DateTime or Short). Changing a property's type therefore means changing its
            ' call here too.
            InventoryUnit = MxDataUtility.TryGetValueFromReader(Of String)(reader, "InventoryUnit", Nothing)
            TaxableFlag = MxDataUtility.TryGetValueFromReader(Of Byte)(reader, "TaxableFlag", Nothing)
            ItemType = MxDataUtility.TryGetValueFromReader(Of String)(reader, "ItemType", Nothing)
            StocktakeUnit2 = MxDataUtility.TryGetValueFromReader(Of String)(reader, "StocktakeUnit2", Nothing)
            StocktakeUnit4 = MxDataUtility.TryGetValueFromReader(Of String)(reader, "StocktakeUnit4", Nothing)
            InventoryUpdateMethod = MxDataUtility.TryGetValueFromReader(Of String)(reader, "InventoryUpdateMethod", Nothing)
            ItemCode = MxDataUtility.TryGetValueFromReader(Of String)(reader, "ItemCode", Nothing)
            Description = MxDataUtility.TryGetValueFromReader(Of String)(reader, "Description", Nothing)
            Barcode = MxDataUtility.TryGetValueFromReader(Of String)(reader, "Barcode", Nothing)
            GroupID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "GroupID", Nothing)
            ItemKitID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "ItemKitID", Nothing)
            Supplier = MxDataUtility.TryGetValueFromReader(Of String)(reader, "Supplier", Nothing)
            SalesUnitPrice = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "SalesUnitPrice", Nothing)
            Brand_Make = MxDataUtility.TryGetValueFromReader(Of String)(reader, "Brand_Make", Nothing)
            Flavour_Model = MxDataUtility.TryGetValueFromReader(Of String)(reader, "Flavour_Model", Nothing)
            ItemSize = MxDataUtility.TryGetValueFromReader(Of String)(reader, "ItemSize", Nothing)
            PurchaseUnit = MxDataUtility.TryGetValueFromReader(Of String)(reader, "PurchaseUnit", Nothing)
            ItemClassID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "ItemClassID", Nothing)
            SalesUnit = MxDataUtility.TryGetValueFromReader(Of String)(reader, "SalesUnit", Nothing)
            InventoryUnitCost = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "InventoryUnitCost", Nothing)
            PerformStockTake = MxDataUtility.TryGetValueFromReader(Of Byte)(reader, "PerformStockTake", Nothing)
            PerformStockTakeAnalysis = MxDataUtility.TryGetValueFromReader(Of Boolean)(reader, "PerformStockTakeAnalysis", Nothing)
            PerformSalesAnalysis = MxDataUtility.TryGetValueFromReader(Of Boolean)(reader, "PerformSalesAnalysis", Nothing)
            ItemSalesCategoryID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "ItemSalesCategoryID", Nothing)
            SubCategoryID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "SubCategoryID", Nothing)
            BaseUnit = MxDataUtility.TryGetValueFromReader(Of String)(reader, "BaseUnit", Nothing)
            PerformForecast = MxDataUtility.TryGetValueFromReader(Of Byte)(reader, "PerformForecast", Nothing)
            ForecastUnit = MxDataUtility.TryGetValueFromReader(Of String)(reader, "ForecastUnit", Nothing)
            ClassCode = MxDataUtility.TryGetValueFromReader(Of String)(reader, "ClassCode", Nothing)
            TrackSalesFlag = MxDataUtility.TryGetValueFromReader(Of Boolean)(reader, "TrackSalesFlag", Nothing)
            AverageCost = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "AverageCost", Nothing)
            LastCost = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "LastCost", Nothing)
            LastSalesDate = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "LastSalesDate", Nothing)
            LastSalesReturnDate = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "LastSalesReturnDate", Nothing)
            LastPurcahseDate = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "LastPurcahseDate", Nothing)
            LastPurchaseRetrunDate = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "LastPurchaseRetrunDate", Nothing)
            LastVendor = MxDataUtility.TryGetValueFromReader(Of String)(reader, "LastVendor", Nothing)
            ManufacturerID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "ManufacturerID", Nothing)
            EasyOrderFlag = MxDataUtility.TryGetValueFromReader(Of Byte)(reader, "EasyOrderFlag", Nothing)
            ItemRoyaltyGroupID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "ItemRoyaltyGroupID", Nothing)
            SubGroupID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "SubGroupID", Nothing)
            StocktakeUnit1 = MxDataUtility.TryGetValueFromReader(Of String)(reader, "StocktakeUnit1", Nothing)
            TrackSales = MxDataUtility.TryGetValueFromReader(Of Boolean)(reader, "TrackSales", Nothing)
            Rebate = MxDataUtility.TryGetValueFromReader(Of String)(reader, "Rebate", Nothing)
            StocktakeGroupID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "StocktakeGroupID", Nothing)
            YieldClassID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "YieldClassID", Nothing)
            IncludeInYield = MxDataUtility.TryGetValueFromReader(Of Boolean)(reader, "IncludeInYield", Nothing)
            LastPriceChange = MxDataUtility.TryGetValueFromReader(Of String)(reader, "LastPriceChange", Nothing)
            LastPriceChangeUpdatedBy = MxDataUtility.TryGetValueFromReader(Of String)(reader, "LastPriceChangeUpdatedBy", Nothing)
            CountType = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "CountType", Nothing)
            OtherID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "OtherID", Nothing)
            OrderClassID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "OrderClassID", Nothing)
            MultiOrder = MxDataUtility.TryGetValueFromReader(Of Byte)(reader, "MultiOrder", Nothing)
            ExpiryTime = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "ExpiryTime", Nothing)
            OrderCategoryID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "OrderCategoryID", Nothing)
            LocalOrderItem = MxDataUtility.TryGetValueFromReader(Of String)(reader, "LocalOrderItem", Nothing)
            IncludeInForecast = MxDataUtility.TryGetValueFromReader(Of Boolean)(reader, "IncludeInForecast", Nothing)
            Description2 = MxDataUtility.TryGetValueFromReader(Of String)(reader, "Description2", Nothing)
            PurchasesItemDeptID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "PurchasesItemDeptID", Nothing)
            BrandID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "BrandID", Nothing)
            PreparationUnitID = MxDataUtility.TryGetValueFromReader(Of Short)(reader, "PreparationUnitID", Nothing)
            PreparationGroupID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "PreparationGroupID", Nothing)
            PreparationThawGroupID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "PreparationThawGroupID", Nothing)
            GenericItem = MxDataUtility.TryGetValueFromReader(Of String)(reader, "GenericItem", Nothing)
            ReplacementItem = MxDataUtility.TryGetValueFromReader(Of String)(reader, "ReplacementItem", Nothing)
            OuterBarcode = MxDataUtility.TryGetValueFromReader(Of String)(reader, "OuterBarcode", Nothing)
            ProductionUnitID = MxDataUtility.TryGetValueFromReader(Of Short)(reader, "ProductionUnitID", Nothing)
            YieldUnitID = MxDataUtility.TryGetValueFromReader(Of Short)(reader, "YieldUnitID", Nothing)
            YieldQty = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "YieldQty", Nothing)
            BOMQty = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "BOMQty", Nothing)
            LowVariance = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "LowVariance", Nothing)
            HighVariance = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "HighVariance", Nothing)
            UPTDepletionItem = MxDataUtility.TryGetValueFromReader(Of Byte)(reader, "UPTDepletionItem", Nothing)
            PullFromStockroom = MxDataUtility.TryGetValueFromReader(Of String)(reader, "PullFromStockroom", Nothing)
            IngredientTypeID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "IngredientTypeID", Nothing)
            NewItemComment = MxDataUtility.TryGetValueFromReader(Of String)(reader, "NewItemComment", Nothing)
            ItemID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "ItemID", Nothing)
            ZeroLineOnDeliveryFlag = MxDataUtility.TryGetValueFromReader(Of Boolean)(reader, "ZeroLineOnDeliveryFlag", Nothing)
            BOMImportHash = MxDataUtility.TryGetValueFromReader(Of String)(reader, "BOMImportHash", Nothing)
            StocktakeUnit1ID = MxDataUtility.TryGetValueFromReader(Of Short)(reader, "StocktakeUnit1ID", Nothing)
        End Sub

    End Class

End Namespace
