Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' One account export row. The parameterless constructor leaves each property at its type
    ''' default: zero, Nothing, or DateTime.MinValue for TransactionDate.
    ''' </summary>
    <Serializable()>
    Public Class AccountExport

        Public Property AccountTransaction As Integer
        Public Property Discount As Decimal
        Public Property GSTAmount As Decimal
        Public Property InOutDel As Integer
        Public Property Sales_Incl_GST_EXCL As Decimal
        Public Property TransactionDate As DateTime
        Public Property Voucher As Decimal
        Public Property eBrandID As Long
        Public Property eCompanyNumber As String
        Public Property eCostCenter As String
        Public Property eCountryCode As String
        Public Property eStateCode As String
        Public Property glCashClearingAccountNumber As String
        Public Property glDebtorClearingAccountNumber As String
        Public Property glDiscountAccountNumber As String
        Public Property glGSTAccountNumber As String
        Public Property glSalesCateringAccountNumber As String
        Public Property glSalesDefaultAccountNumber As String
        Public Property glSalesVoucherAccountNumber As String
        Public Property glUnRedeemedVoucherAccountNumber As String

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads each of the twenty properties from the column with the same name in the current
        ''' record. The record must already be positioned on a row, as the list classes ensure after
        ''' reader.Read, and must carry every one of these columns. Each value comes from ReadField
        ''' and is assigned to the property's own type.
        ''' </summary>
        Public Sub New(ByVal record As IDataRecord)
            AccountTransaction = ReadField(record, "AccountTransaction")
            Discount = ReadField(record, "Discount")
            GSTAmount = ReadField(record, "GSTAmount")
            InOutDel = ReadField(record, "InOutDel")
            Sales_Incl_GST_EXCL = ReadField(record, "Sales_Incl_GST_EXCL")
            TransactionDate = ReadField(record, "TransactionDate")
            Voucher = ReadField(record, "Voucher")
            ' The e and gl prefixes are kept exactly as in the column names. Renaming a property
            ' here means changing the matching string too, or the record lookup and the property
            ' will no longer line up.
            eBrandID = ReadField(record, "eBrandID")
            eCompanyNumber = ReadField(record, "eCompanyNumber")
            eCostCenter = ReadField(record, "eCostCenter")
            eCountryCode = ReadField(record, "eCountryCode")
            eStateCode = ReadField(record, "eStateCode")
            glCashClearingAccountNumber = ReadField(record, "glCashClearingAccountNumber")
            glDebtorClearingAccountNumber = ReadField(record, "glDebtorClearingAccountNumber")
            glDiscountAccountNumber = ReadField(record, "glDiscountAccountNumber")
            glGSTAccountNumber = ReadField(record, "glGSTAccountNumber")
            glSalesCateringAccountNumber = ReadField(record, "glSalesCateringAccountNumber")
            glSalesDefaultAccountNumber = ReadField(record, "glSalesDefaultAccountNumber")
            glSalesVoucherAccountNumber = ReadField(record, "glSalesVoucherAccountNumber")
            glUnRedeemedVoucherAccountNumber = ReadField(record, "glUnRedeemedVoucherAccountNumber")
        End Sub
    End Class

End Namespace
