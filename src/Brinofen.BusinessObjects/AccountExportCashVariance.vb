Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' A cash variance row. Its location fields have the same names as in AccountExport, plus a
    ''' register errors account number.
    ''' </summary>
    <Serializable()>
    Public Class AccountExportCashVariance

        Public Property CashVariance As Decimal
        Public Property TransactionDate As DateTime
        Public Property eBrandID As Long
        Public Property eCompanyNumber As String
        Public Property eCostCenter As String
        Public Property eCountryCode As String
        Public Property eStateCode As String
        Public Property glCashClearingAccountNumber As String
        Public Property glRegisterErrorsAccountNumber As String

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads nine columns named exactly as the properties, from a record already positioned on
        ''' a row. A missing column is handled only as ReadField handles it.
        ''' </summary>
        Public Sub New(ByVal record As IDataRecord)
            CashVariance = ReadField(record, "CashVariance")
            TransactionDate = ReadField(record, "TransactionDate")
            eBrandID = ReadField(record, "eBrandID")
            eCompanyNumber = ReadField(record, "eCompanyNumber")
            eCostCenter = ReadField(record, "eCostCenter")
            eCountryCode = ReadField(record, "eCountryCode")
            eStateCode = ReadField(record, "eStateCode")
            glCashClearingAccountNumber = ReadField(record, "glCashClearingAccountNumber")
            glRegisterErrorsAccountNumber = ReadField(record, "glRegisterErrorsAccountNumber")
        End Sub
    End Class

End Namespace
