Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' One sales order line: two unit codes, ordered quantity, description, unit price, taxable
    ''' flag, conversion rate, and item and vendor keys. All 11 properties come from columns of the
    ''' same name.
    ''' </summary>
    Public Class TransactionSalesOrderDetail

        Public Property sIVUnit_cd As String
        Public Property sSellUnit_cd As String
        Public Property fOrdered_qty As Decimal
        Public Property TransactionSalesOrderDetailID As Long
        Public Property sDescription As String
        Public Property mUnitPrice_amt As Decimal
        ''' <summary>
        ''' Boolean, so the Nothing passed when reading it stands for False, the same value as a
        ''' non-taxable line.
        ''' </summary>
        Public Property iTaxableFlag As Boolean
        ''' <summary>
        ''' Kept as read. Nothing in this class scales fOrdered_qty or mUnitPrice_amt by it.
        ''' </summary>
        Public Property fConversionRate As Decimal
        Public Property ItemID As Long
        Public Property VendorID As Long
        Public Property VendorEntityItemID As Long

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads the reader's current row only. The caller must already have called Read, as
        ''' TransactionSalesOrderDetailList does for each row.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            sIVUnit_cd = MxDataUtility.TryGetValueFromReader(Of String)(reader, "sIVUnit_cd", Nothing)
            sSellUnit_cd = MxDataUtility.TryGetValueFromReader(Of String)(reader, "sSellUnit_cd", Nothing)
            fOrdered_qty = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "fOrdered_qty", Nothing)
            TransactionSalesOrderDetailID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "TransactionSalesOrderDetailID", Nothing)
            sDescription = MxDataUtility.TryGetValueFromReader(Of String)(reader, "sDescription", Nothing)
            mUnitPrice_amt = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "mUnitPrice_amt", Nothing)
            iTaxableFlag = MxDataUtility.TryGetValueFromReader(Of Boolean)(reader, "iTaxableFlag", Nothing)
            fConversionRate = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "fConversionRate", Nothing)
            ItemID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "ItemID", Nothing)
            VendorID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "VendorID", Nothing)
            VendorEntityItemID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "VendorEntityItemID", Nothing)
        End Sub

    End Class

End Namespace
