Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' A petty cash row. The PettyCash fields describe the entry, the e fields its location, and
    ''' the two gl fields the clearing and GST accounts.
    ''' </summary>
    <Serializable()>
    Public Class AccountExportPettyCash

        Public Property PettyCashAccountNumber As String
        Public Property PettyCashGST As Decimal
        Public Property PettyCashInvoiceNumber As String
        Public Property PettyCashTotalAmount As Decimal
        Public Property PettyCashTransactionDate As DateTime
        Public Property eBrandID As Long
        Public Property eCompanyNumber As String
        Public Property eCostCenter As String
        Public Property eCountryCode As String
        Public Property eStateCode As String
        Public Property glPettyCashClearingAccountNumber As String
        Public Property glPettyCashGSTAccountNumber As String

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads twelve columns named exactly as the properties, from a record already positioned
        ''' on a row. The PettyCash prefix is part of each column name, so PettyCashTransactionDate
        ''' is read from its own column rather than a TransactionDate column.
        ''' </summary>
        Public Sub New(ByVal record As IDataRecord)
            PettyCashAccountNumber = ReadField(record, "PettyCashAccountNumber")
            PettyCashGST = ReadField(record, "PettyCashGST")
            PettyCashInvoiceNumber = ReadField(record, "PettyCashInvoiceNumber")
            PettyCashTotalAmount = ReadField(record, "PettyCashTotalAmount")
            PettyCashTransactionDate = ReadField(record, "PettyCashTransactionDate")
            eBrandID = ReadField(record, "eBrandID")
            eCompanyNumber = ReadField(record, "eCompanyNumber")
            eCostCenter = ReadField(record, "eCostCenter")
            eCountryCode = ReadField(record, "eCountryCode")
            eStateCode = ReadField(record, "eStateCode")
            glPettyCashClearingAccountNumber = ReadField(record, "glPettyCashClearingAccountNumber")
            glPettyCashGSTAccountNumber = ReadField(record, "glPettyCashGSTAccountNumber")
        End Sub
    End Class

End Namespace
