Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    Public Class DefaultStoreItemSettings

        ''' <summary>
        ''' TaxableFlag is a Short, not a Boolean, so callers compare it with numbers; the Byte
        ''' properties EasyOrderFlag, PerformStockCount, Waste and Transferable work the same way.
        ''' </summary>
        Public Property TaxableFlag As Short
        Public Property PurchaseUnit As String
        ''' <summary>
        ''' StocktakeUnit1, 2 and 4 hold unit names as text, while StocktakeUnit1ID, ReportingUnitID
        ''' and ReceiveUnitID hold Short IDs; nothing in this class ties a name to an ID.
        ''' </summary>
        Public Property StocktakeUnit1 As String
        Public Property ReportingUnitID As Short
        Public Property ItemID As Long
        Public Property InventoryUnitCost As Decimal
        Public Property EasyOrderFlag As Byte
        Public Property StocktakeUnit2 As String
        Public Property StocktakeUnit4 As String
        ''' <summary>
        ''' A Long read as a number, not cast to any enum.
        ''' </summary>
        Public Property CountType As Long
        Public Property InUse As Boolean
        Public Property PerformStockCount As Byte
        Public Property Waste As Byte
        Public Property Transferable As Byte
        Public Property OrderCategoryID As Long
        Public Property UpdateEntityItem As Boolean
        Public Property AutoStockCount As Boolean
        Public Property ZeroLineOnDeliveryFlag As Boolean
        Public Property ReceiveUnitID As Short
        Public Property TaxCodeID As Long
        ''' <summary>
        ''' TaxEffectiveFrom and TaxDiscontinueFrom are non-nullable, so an empty date can only
        ''' appear as some Date value, by default Date.MinValue, never as Nothing.
        ''' </summary>
        Public Property TaxEffectiveFrom As Date
        Public Property TaxDiscontinueFrom As Date
        Public Property ZeroCostItem As Boolean
        ''' <summary>
        ''' These Boolean? properties can stay Nothing, which a caller can tell apart from False;
        ''' the plain Boolean ones cannot.
        ''' </summary>
        Public Property DisableCountStkUnit1 As Boolean?
        Public Property DisableCountStkUnit2 As Boolean?
        Public Property DisableCountStkInvUnit As Boolean?
        Public Property DisableCountStkUnit4 As Boolean?
        Public Property CanSample As Boolean?
        Public Property UPTAutoCalc As Boolean?
        Public Property SafetyStockAutoCalc As Boolean?
        Public Property IsSuggestedItem As Boolean
        Public Property IsKeyItem As Boolean
        ''' <summary>
        ''' ProcessingTime and UseProcessingTime come from separate columns; this class does not
        ''' make either depend on the other.
        ''' </summary>
        Public Property ProcessingTime As DateTime
        Public Property UseProcessingTime As Boolean
        Public Property StocktakeUnit1ID As Short

        ''' <summary>
        ''' Leaves every property at its type's default: 0, False, Date.MinValue, or Nothing for
        ''' Strings and Boolean? values.
        ''' </summary>
        Public Sub New()
        End Sub

        ''' <summary>
        ''' Fills each property from the reader's current row by column name; it never calls Read,
        ''' so the caller must already have the reader on a row.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader)
            ' Every call passes Nothing as the third argument, which becomes 0 or False for number
            ' and Boolean types and stays Nothing for String and Boolean?.
            TaxableFlag = MxDataUtility.TryGetValueFromReader(Of Short)(reader, "TaxableFlag", Nothing)
            PurchaseUnit = MxDataUtility.TryGetValueFromReader(Of String)(reader, "PurchaseUnit", Nothing)
            StocktakeUnit1 = MxDataUtility.TryGetValueFromReader(Of String)(reader, "StocktakeUnit1", Nothing)
            ReportingUnitID = MxDataUtility.TryGetValueFromReader(Of Short)(reader, "ReportingUnitID", Nothing)
            ItemID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "ItemID", Nothing)
            InventoryUnitCost = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "InventoryUnitCost", Nothing)
            EasyOrderFlag = MxDataUtility.TryGetValueFromReader(Of Byte)(reader, "EasyOrderFlag", Nothing)
            StocktakeUnit2 = MxDataUtility.TryGetValueFromReader(Of String)(reader, "StocktakeUnit2", Nothing)
            StocktakeUnit4 = MxDataUtility.TryGetValueFromReader(Of String)(reader, "StocktakeUnit4", Nothing)
            CountType = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "CountType", Nothing)
            InUse = MxDataUtility.TryGetValueFromReader(Of Boolean)(reader, "InUse", Nothing)
            PerformStockCount = MxDataUtility.TryGetValueFromReader(Of Byte)(reader, "PerformStockCount", Nothing)
            Waste = MxDataUtility.TryGetValueFromReader(Of Byte)(reader, "Waste", Nothing)
            Transferable = MxDataUtility.TryGetValueFromReader(Of Byte)(reader, "Transferable", Nothing)
            OrderCategoryID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "OrderCategoryID", Nothing)
            UpdateEntityItem = MxDataUtility.TryGetValueFromReader(Of Boolean)(reader, "UpdateEntityItem", Nothing)
            AutoStockCount = MxDataUtility.TryGetValueFromReader(Of Boolean)(reader, "AutoStockCount", Nothing)
            ZeroLineOnDeliveryFlag = MxDataUtility.TryGetValueFromReader(Of Boolean)(reader, "ZeroLineOnDeliveryFlag", Nothing)
            ReceiveUnitID = MxDataUtility.TryGetValueFromReader(Of Short)(reader, "ReceiveUnitID", Nothing)
            TaxCodeID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "TaxCodeID", Nothing)
            ' Date and DateTime name the same type in VB, so these tax dates and ProcessingTime
            ' are read alike.
            TaxEffectiveFrom = MxDataUtility.TryGetValueFromReader(Of Date)(reader, "TaxEffectiveFrom", Nothing)
            TaxDiscontinueFrom = MxDataUtility.TryGetValueFromReader(Of Date)(reader, "TaxDiscontinueFrom", Nothing)
            ZeroCostItem = MxDataUtility.TryGetValueFromReader(Of Boolean)(reader, "ZeroCostItem", Nothing)
            ' Requested as Boolean?, matching the properties, so the read does not go through
            ' plain Boolean.
            DisableCountStkUnit1 = MxDataUtility.TryGetValueFromReader(Of Boolean?)(reader, "DisableCountStkUnit1", Nothing)
            DisableCountStkUnit2 = MxDataUtility.TryGetValueFromReader(Of Boolean?)(reader, "DisableCountStkUnit2", Nothing)
            DisableCountStkInvUnit = MxDataUtility.TryGetValueFromReader(Of Boolean?)(reader, "DisableCountStkInvUnit", Nothing)
            DisableCountStkUnit4 = MxDataUtility.TryGetValueFromReader(Of Boolean?)(reader, "DisableCountStkUnit4", Nothing)
            CanSample = MxDataUtility.TryGetValueFromReader(Of Boolean?)(reader, "CanSample", Nothing)
            UPTAutoCalc = MxDataUtility.TryGetValueFromReader(Of Boolean?)(reader, "UPTAutoCalc", Nothing)
            SafetyStockAutoCalc = MxDataUtility.TryGetValueFromReader(Of Boolean?)(reader, "SafetyStockAutoCalc", Nothing)
            IsSuggestedItem = MxDataUtility.TryGetValueFromReader(Of Boolean)(reader, "IsSuggestedItem", Nothing)
            IsKeyItem = MxDataUtility.TryGetValueFromReader(Of Boolean)(reader, "IsKeyItem", Nothing)
            ProcessingTime = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "ProcessingTime", Nothing)
            UseProcessingTime = MxDataUtility.TryGetValueFromReader(Of Boolean)(reader, "UseProcessingTime", Nothing)
            ' Read apart from StocktakeUnit1; the two are not checked to agree.
            StocktakeUnit1ID = MxDataUtility.TryGetValueFromReader(Of Short)(reader, "StocktakeUnit1ID", Nothing)
        End Sub

    End Class

End Namespace
