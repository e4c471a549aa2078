Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' A vendor's item together with a set of Boolean flags named after the records they concern.
    ''' The reader constructor fills every property except CurrentUser and EntityIds.
    ''' </summary>
    Public Class VendorItem

        Public Property VendorCode As String
        Public Property VendorBin As String
        Public Property VendorDescription As String
        ''' <summary>
        ''' These are nullable, so the Nothing default passed in the reader constructor stays an
        ''' empty value here instead of becoming 0.
        ''' </summary>
        Public Property PurchaseUnitID As Long?
        Public Property InnerUnitID As Long?
        ''' <summary>
        ''' These are not nullable, so the Nothing default passed for them becomes 0D. Whenever the
        ''' default is used, a MinOrderQty of 0 cannot be told apart from a stored zero.
        ''' </summary>
        Public Property MinOrderQty As Decimal
        Public Property MaxOrderQty As Decimal
        ''' <summary>
        ''' Nothing used as the default for a Boolean is False. RestrictedOrder therefore reads
        ''' False both when the default is taken and when False is stored.
        ''' </summary>
        Public Property RestrictedOrder As Boolean
        ''' <summary>
        ''' These dates are nullable, so the Nothing default leaves them empty, where a plain
        ''' DateTime would get DateTime.MinValue.
        ''' </summary>
        Public Property IntroductionDate As DateTime?
        Public Property DiscontinueDate As DateTime?
        Public Property BillingVendorID As Long?
        Public Property PurchaseUnitTranslation As String
        Public Property NewVendorItemComment As String
        ''' <summary>
        ''' VendorItemID is a plain Long while VendorID and ItemID are Long?, so only the latter two
        ''' can hold no value. The default for VendorItemID becomes 0.
        ''' </summary>
        Public Property VendorItemID As Long
        Public Property VendorID As Long?
        Public Property ItemID As Long?
        Public Property VendorPrice As Decimal
        Public Property EntityDiscontinueDateOverrideEnabled As Boolean
        Public Property EntityDiscontinueDateOverridden As Boolean
        Public Property SetCostToLastPurchasePrice As Boolean
        Public Property PerformStockCount As Boolean
        ''' <summary>
        ''' The names with an underscore are read from columns of exactly the same name, so the
        ''' result set's column names have to match them character for character to be picked up.
        ''' </summary>
        Public Property InsertVendorEntityItem_VendorItemCode As Boolean
        Public Property UpdateEntityItem_PurchaseUnit As Boolean
        Public Property UpdateEntityItem_StockTakeInner As Boolean
        Public Property DefaultToReportingUnit_PurchaseUnit As Boolean
        ''' <summary>
        ''' The reader constructor does not read CurrentUser or EntityIds. They stay Nothing until
        ''' the caller assigns them, so code that uses them has to set them first or check for
        ''' Nothing.
        ''' </summary>
        Public Property CurrentUser As BusinessUser
        Public Property EntityIds As List(Of Long)
        Public Property UpdateVendorEntityItem_PurchaseUnit As Boolean
        Public Property UpdateVendorEntityItem_StockTakeInner As Boolean
        Public Property UpdateVendorEntityItem_PerformStockCount As Boolean
        Public Property VendorName As String
        Public Property LocalVendor As Boolean
        Public Property UpdateStores As Boolean
        Public Property UpdateEntityPrice As Boolean
        Public Property UpdateEntityUnit As Boolean
        Public Property ReplacedVendorItemCode As String
        Public Property UpdateVendorEntityItem_DiscontinueDate As Boolean
        Public Property UpdateVendorEntityItem_SetCostToLastPurchasePrice As Boolean
        Public Property UpdateVendorEntityItem_ReplacedVendorItemCode As Boolean
        Public Property AddUOMMapping_PurchaseUnit As Boolean
        Public Property UpdateFromItem_PurchaseUnit As Boolean
        ''' <summary>
        ''' PurchaseUnit is read as text alongside PurchaseUnitID; the two are set independently,
        ''' and nothing here checks that they agree.
        ''' </summary>
        Public Property PurchaseUnit As String

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Every column goes through MxDataUtility.TryGetValueFromReader with Nothing as the
        ''' default, converted to the type argument of each call. A column's default therefore
        ''' follows its property's type: empty for Long? and DateTime?, 0 for Long and Decimal,
        ''' False for Boolean, and Nothing for String.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            VendorCode = MxDataUtility.TryGetValueFromReader(Of String)(reader, "VendorCode", Nothing)
            VendorBin = MxDataUtility.TryGetValueFromReader(Of String)(reader, "VendorBin", Nothing)
            VendorDescription = MxDataUtility.TryGetValueFromReader(Of String)(reader, "VendorDescription", Nothing)
            ' These calls use Of Long?, so the result can carry no value. Each call's type
            ' argument matches its property's type, and that keeps the default in the same form as
            ' the property.
            PurchaseUnitID = MxDataUtility.TryGetValueFromReader(Of Long?)(reader, "PurchaseUnitID", Nothing)
            InnerUnitID = MxDataUtility.TryGetValueFromReader(Of Long?)(reader, "InnerUnitID", Nothing)
            MinOrderQty = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "MinOrderQty", Nothing)
            MaxOrderQty = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "MaxOrderQty", Nothing)
            RestrictedOrder = MxDataUtility.TryGetValueFromReader(Of Boolean)(reader, "RestrictedOrder", Nothing)
            IntroductionDate = MxDataUtility.TryGetValueFromReader(Of DateTime?)(reader, "IntroductionDate", Nothing)
            DiscontinueDate = MxDataUtility.TryGetValueFromReader(Of DateTime?)(reader, "DiscontinueDate", Nothing)
            BillingVendorID = MxDataUtility.TryGetValueFromReader(Of Long?)(reader, "BillingVendorID", Nothing)
            PurchaseUnitTranslation = MxDataUtility.TryGetValueFromReader(Of String)(reader, "PurchaseUnitTranslation", Nothing)
            NewVendorItemComment = MxDataUtility.TryGetValueFromReader(Of String)(reader, "NewVendorItemComment", Nothing)
            VendorItemID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "VendorItemID", Nothing)
            VendorID = MxDataUtility.TryGetValueFromReader(Of Long?)(reader, "VendorID", Nothing)
            ItemID = MxDataUtility.TryGetValueFromReader(Of Long?)(reader, "ItemID", Nothing)
            VendorPrice = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "VendorPrice", Nothing)
            EntityDiscontinueDateOverrideEnabled = MxDataUtility.TryGetValueFromReader(Of Boolean)(reader, "EntityDiscontinueDateOverrideEnabled", Nothing)
            EntityDiscontinueDateOverridden = MxDataUtility.TryGetValueFromReader(Of Boolean)(reader, "EntityDiscontinueDateOverridden", Nothing)
            SetCostToLastPurchasePrice = MxDataUtility.TryGetValueFromReader(Of Boolean)(reader, "SetCostToLastPurchasePrice", Nothing)
            PerformStockCount = MxDataUtility.TryGetValueFromReader(Of Boolean)(reader, "PerformStockCount", Nothing)
            InsertVendorEntityItem_VendorItemCode = MxDataUtility.TryGetValueFromReader(Of Boolean)(reader, "InsertVendorEntityItem_VendorItemCode", Nothing)
            UpdateEntityItem_PurchaseUnit = MxDataUtility.TryGetValueFromReader(Of Boolean)(reader, "UpdateEntityItem_PurchaseUnit", Nothing)
            UpdateEntityItem_StockTakeInner = MxDataUtility.TryGetValueFromReader(Of Boolean)(reader, "UpdateEntityItem_StockTakeInner", Nothing)
            DefaultToReportingUnit_PurchaseUnit = MxDataUtility.TryGetValueFromReader(Of Boolean)(reader, "DefaultToReportingUnit_PurchaseUnit", Nothing)
            UpdateVendorEntityItem_PurchaseUnit = MxDataUtility.TryGetValueFromReader(Of Boolean)(reader, "UpdateVendorEntityItem_PurchaseUnit", Nothing)
            UpdateVendorEntityItem_StockTakeInner = MxDataUtility.TryGetValueFromReader(Of Boolean)(reader, "UpdateVendorEntityItem_StockTakeInner", Nothing)
            UpdateVendorEntityItem_PerformStockCount = MxDataUtility.TryGetValueFromReader(Of Boolean)(reader, "UpdateVendorEntityItem_PerformStockCount", Nothing)
            VendorName = MxDataUtility.TryGetValueFromReader(Of String)(reader, "VendorName", Nothing)
            LocalVendor = MxDataUtility.TryGetValueFromReader(Of Boolean)(reader, "LocalVendor", Nothing)
            UpdateStores = MxDataUtility.TryGetValueFromReader(Of Boolean)(reader, "UpdateStores", Nothing)
            UpdateEntityPrice = MxDataUtility.TryGetValueFromReader(Of Boolean)(reader, "UpdateEntityPrice", Nothing)
            UpdateEntityUnit = MxDataUtility.TryGetValueFromReader(Of Boolean)(reader, "UpdateEntityUnit", Nothing)
            ReplacedVendorItemCode = MxDataUtility.TryGetValueFromReader(Of String)(reader, "ReplacedVendorItemCode", Nothing)
            UpdateVendorEntityItem_DiscontinueDate = MxDataUtility.TryGetValueFromReader(Of Boolean)(reader, "UpdateVendorEntityItem_DiscontinueDate", Nothing)
            UpdateVendorEntityItem_SetCostToLastPurchasePrice = MxDataUtility.TryGetValueFromReader(Of Boolean)(reader, "UpdateVendorEntityItem_SetCostToLastPurchasePrice", Nothing)
            UpdateVendorEntityItem_ReplacedVendorItemCode = MxDataUtility.TryGetValueFromReader(Of Boolean)(reader, "UpdateVendorEntityItem_ReplacedVendorItemCode", Nothing)
            AddUOMMapping_PurchaseUnit = MxDataUtility.TryGetValueFromReader(Of Boolean)(reader, "AddUOMMapping_PurchaseUnit", Nothing)
            UpdateFromItem_PurchaseUnit = MxDataUtility.TryGetValueFromReader(Of Boolean)(reader, "UpdateFromItem_PurchaseUnit", Nothing)
            PurchaseUnit = MxDataUtility.TryGetValueFromReader(Of String)(reader, "PurchaseUnit", Nothing)
        End Sub

    End Class

End Namespace
