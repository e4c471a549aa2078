Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Serializable, so instances can go through .NET runtime serialization. Every field is the
    ''' backing field of an auto-property of String, numeric, Boolean or DateTime type.
    ''' </summary>
    <Serializable()>
    Public Class TransactionSupplyOrderDetail

        ''' <summary>
        ''' Plain stored values: the class computes nothing. Quantities, prices, extended amounts,
        ''' tax and discount are only as consistent as the row that filled them.
        ''' </summary>
        Public Property ItemID As Long
        Public Property sSellUnit_cd As String
        Public Property EntityID As Long
        ''' <summary>
        ''' Same name and Long type as the key on TransactionSupplyOrder and
        ''' TransactionSupplyOrderCreditNoteDetail, so receiving and credit lines can be matched to
        ''' this line by comparing it.
        ''' </summary>
        Public Property TransactionSupplyOrderDetailID As Long
        Public Property mUnitPrice_amt As Decimal
        Public Property iEntry_dt As DateTime
        Public Property sDescription As String
        Public Property fBackorder_qty As Decimal
        ''' <summary>
        ''' An Integer, while ItemID, EntityID and the detail key are Long.
        ''' </summary>
        Public Property iTransaction_num As Integer
        Public Property fOrdered_qty As Decimal
        Public Property sTax_cd As String
        Public Property fTax_pc As Decimal
        Public Property fInIVUnit_qty As Decimal
        ''' <summary>
        ''' Stored as read; neither fInIVUnit_qty nor any amount is derived from it here.
        ''' </summary>
        Public Property fConversionRate As Decimal
        Public Property mSellUnitPrice_amt As Decimal
        Public Property sIVUnit_cd As String
        ''' <summary>
        ''' Typed and read as Boolean.
        ''' </summary>
        Public Property iTaxableFlag As Boolean
        Public Property AddedOnReceive As Boolean
        Public Property iTransaction_typ As Integer
        Public Property iDetail_num As Integer
        Public Property iStatus_typ As Integer
        Public Property sItem_cd As String
        Public Property sLocation_cd As String
        ''' <summary>
        ''' iEntry_dt, iApply_dt and SupplyOrderDate aren't nullable, so an unset one holds
        ''' DateTime.MinValue.
        ''' </summary>
        Public Property iApply_dt As DateTime
        Public Property fShipped_qty As Decimal
        Public Property fReturned_qty As Decimal
        Public Property mSellUnitExtended_amt As Decimal
        Public Property sUnit_cd As String
        ''' <summary>
        ''' mExtended_amt and mSellUnitExtended_amt are separate stored amounts, as are
        ''' mUnitPrice_amt and mSellUnitPrice_amt.
        ''' </summary>
        Public Property mExtended_amt As Decimal
        Public Property sJob_cd As String
        Public Property sRevenueAcct_cd As String
        Public Property mCost_amt As Decimal
        Public Property mTax_amt As Decimal
        Public Property mDiscount_amt As Decimal
        Public Property fDiscount_pc As Decimal
        Public Property iItem_typ As Integer
        ''' <summary>
        ''' iLine_id and iKit_id are Long, while iDetail_num and iSourceDetail_num are Integer.
        ''' </summary>
        Public Property iLine_id As Long
        Public Property iKit_id As Long
        Public Property iSourceDetail_num As Integer
        Public Property SupplyOrderDate As DateTime
        ''' <summary>
        ''' Stored only; no comparer or sort in this class uses it.
        ''' </summary>
        Public Property SortOrder As Integer
        ''' <summary>
        ''' AuthorisedOrderQty and VendorShippedQty are held alongside fOrdered_qty and
        ''' fShipped_qty, and nothing here compares them.
        ''' </summary>
        Public Property AuthorisedOrderQty As Decimal
        Public Property VendorShippedQty As Decimal

        ''' <summary>
        ''' Leaves every property at its type's default, to be set by the caller.
        ''' </summary>
        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads each property above from the column of the same name in the current row, so the
        ''' caller must already have called Read, as TransactionSupplyOrderDetailList does. Each
        ''' read passes Nothing as the fallback argument.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            ' The order of these reads doesn't matter, since no assignment depends on another.
            ItemID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "ItemID", Nothing)
            sSellUnit_cd = MxDataUtility.TryGetValueFromReader(Of String)(reader, "sSellUnit_cd", Nothing)
            EntityID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "EntityID", Nothing)
            TransactionSupplyOrderDetailID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "TransactionSupplyOrderDetailID", Nothing)
            mUnitPrice_amt = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "mUnitPrice_amt", Nothing)
            iEntry_dt = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "iEntry_dt", Nothing)
            sDescription = MxDataUtility.TryGetValueFromReader(Of String)(reader, "sDescription", Nothing)
            fBackorder_qty = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "fBackorder_qty", Nothing)
            ' Columns are looked up by name, not by ordinal, so extra or reordered columns in the
            ' query don't shift values.
            iTransaction_num = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "iTransaction_num", Nothing)
            fOrdered_qty = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "fOrdered_qty", Nothing)
            sTax_cd = MxDataUtility.TryGetValueFromReader(Of String)(reader, "sTax_cd", Nothing)
            fTax_pc = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "fTax_pc", Nothing)
            fInIVUnit_qty = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "fInIVUnit_qty", Nothing)
            fConversionRate = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "fConversionRate", Nothing)
            mSellUnitPrice_amt = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "mSellUnitPrice_amt", Nothing)
            sIVUnit_cd = MxDataUtility.TryGetValueFromReader(Of String)(reader, "sIVUnit_cd", Nothing)
            ' The generic type of each read matches its property's type, here Boolean.
            iTaxableFlag = MxDataUtility.TryGetValueFromReader(Of Boolean)(reader, "iTaxableFlag", Nothing)
            AddedOnReceive = MxDataUtility.TryGetValueFromReader(Of Boolean)(reader, "AddedOnReceive", Nothing)
            iTransaction_typ = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "iTransaction_typ", Nothing)
            iDetail_num = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "iDetail_num", Nothing)
            iStatus_typ = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "iStatus_typ", Nothing)
            sItem_cd = MxDataUtility.TryGetValueFromReader(Of String)(reader, "sItem_cd", Nothing)
            sLocation_cd = MxDataUtility.TryGetValueFromReader(Of String)(reader, "sLocation_cd", Nothing)
            iApply_dt = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "iApply_dt", Nothing)
            fShipped_qty = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "fShipped_qty", Nothing)
            fReturned_qty = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "fReturned_qty", Nothing)
            mSellUnitExtended_amt = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "mSellUnitExtended_amt", Nothing)
            sUnit_cd = MxDataUtility.TryGetValueFromReader(Of String)(reader, "sUnit_cd", Nothing)
            mExtended_amt = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "mExtended_amt", Nothing)
            sJob_cd = MxDataUtility.TryGetValueFromReader(Of String)(reader, "sJob_cd", Nothing)
            sRevenueAcct_cd = MxDataUtility.TryGetValueFromReader(Of String)(reader, "sRevenueAcct_cd", Nothing)
            mCost_amt = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "mCost_amt", Nothing)
            mTax_amt = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "mTax_amt", Nothing)
            mDiscount_amt = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "mDiscount_amt", Nothing)
            fDiscount_pc = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "fDiscount_pc", Nothing)
            iItem_typ = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "iItem_typ", Nothing)
            iLine_id = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "iLine_id", Nothing)
            iKit_id = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "iKit_id", Nothing)
            iSourceDetail_num = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "iSourceDetail_num", Nothing)
            SupplyOrderDate = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "SupplyOrderDate", Nothing)
            SortOrder = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "SortOrder", Nothing)
            AuthorisedOrderQty = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "AuthorisedOrderQty", Nothing)
            VendorShippedQty = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "VendorShippedQty", Nothing)
        End Sub

    End Class

End Namespace
