Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' A debtor clearing row. Unlike the other export rows, it has no cost center or state code.
    ''' </summary>
    <Serializable()>
    Public Class AccountExportDebtorClearing

        Public Property Sales_Incl_GST_EXCL As Decimal
        Public Property Voucher As Decimal
        Public Property debtorAccountNumber As String
        Public Property eBrandID As Long
        Public Property eCompanyNumber As String
        Public Property eCountryCode As String
        Public Property glDebtorClearingAccountNumber As String
        Public Property transactionDate As DateTime

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads eight columns named exactly as the properties, from a record already positioned on
        ''' a row.
        ''' </summary>
        Public Sub New(ByVal record As IDataRecord)
            Sales_Incl_GST_EXCL = ReadField(record, "Sales_Incl_GST_EXCL")
            Voucher = ReadField(record, "Voucher")
            debtorAccountNumber = ReadField(record, "debtorAccountNumber")
            eBrandID = ReadField(record, "eBrandID")
            eCompanyNumber = ReadField(record, "eCompanyNumber")
            eCountryCode = ReadField(record, "eCountryCode")
            glDebtorClearingAccountNumber = ReadField(record, "glDebtorClearingAccountNumber")
            ' Both the property and the column are spelled transactionDate, with a lower-case t,
            ' unlike TransactionDate in the other export rows. The string here must keep that
            ' spelling.
            transactionDate = ReadField(record, "transactionDate")
        End Sub
    End Class

End Namespace
