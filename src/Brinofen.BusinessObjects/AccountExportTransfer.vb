Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' A transfer between two locations, with a from_ side and a To_ side. It carries sixteen
    ''' values: both company transfer account numbers and the three franchisee transfer account
    ''' numbers, and there is a from_eStateCode but no To_eStateCode.
    ''' </summary>
    <Serializable()>
    Public Class AccountExportTransfer

        Public Property To_eBrandID As Long
        Public Property To_eCompanyNumber As String
        Public Property To_eCostCenter As String
        Public Property To_eCountryCode As String
        Public Property To_glCompanyTransferAccountNumber As String
        Public Property TransferCost As Decimal
        Public Property from_eBrandID As Long
        Public Property from_eCompanyNumber As String
        Public Property from_eCostCenter As String
        Public Property from_eCountryCode As String
        Public Property from_glCompanyTransferAccountNumber As String
        Public Property receiveDate As DateTime
        Public Property from_eStateCode As String
        Public Property from_glFranchiseeTransferDrAccountNumber As String
        Public Property To_glFranchiseeTransferCrAccountNumber As String
        Public Property To_glFranchiseeTransferTaxAccountNumber As String

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads the sixteen columns named exactly as the properties, from a record already
        ''' positioned on a row. The prefixes differ in case, To_ against from_, and each string
        ''' must match its column as written.
        ''' </summary>
        Public Sub New(ByVal record As IDataRecord)
            To_eBrandID = ReadField(record, "To_eBrandID")
            To_eCompanyNumber = ReadField(record, "To_eCompanyNumber")
            To_eCostCenter = ReadField(record, "To_eCostCenter")
            To_eCountryCode = ReadField(record, "To_eCountryCode")
            To_glCompanyTransferAccountNumber = ReadField(record, "To_glCompanyTransferAccountNumber")
            TransferCost = ReadField(record, "TransferCost")
            from_eBrandID = ReadField(record, "from_eBrandID")
            from_eCompanyNumber = ReadField(record, "from_eCompanyNumber")
            from_eCostCenter = ReadField(record, "from_eCostCenter")
            from_eCountryCode = ReadField(record, "from_eCountryCode")
            from_glCompanyTransferAccountNumber = ReadField(record, "from_glCompanyTransferAccountNumber")
            ' receiveDate is the only date on the row, and it has no from_ or To_ prefix.
            receiveDate = ReadField(record, "receiveDate")
            from_eStateCode = ReadField(record, "from_eStateCode")
            from_glFranchiseeTransferDrAccountNumber = ReadField(record, "from_glFranchiseeTransferDrAccountNumber")
            To_glFranchiseeTransferCrAccountNumber = ReadField(record, "To_glFranchiseeTransferCrAccountNumber")
            To_glFranchiseeTransferTaxAccountNumber = ReadField(record, "To_glFranchiseeTransferTaxAccountNumber")
        End Sub
    End Class

End Namespace
