Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' One bank account link: its ID, BSB number, account number and title, and financial
    ''' institution. The record constructor copies each value from the column with the same name, so
    ''' a query feeding it must return all five columns.
    ''' </summary>
    <Serializable()>
    Public Class AccountsLink

        Public Property AccountsLinkID As Long
        Public Property BSBNumber As String
        Public Property BankAccountNumber As String
        Public Property BankAccountTitle As String
        Public Property FinancialInstitution As String

        Public Sub New()
        End Sub

        Public Sub New(ByVal record As IDataRecord, Optional ByVal fullLoad As Boolean = True)
            AccountsLinkID = ReadField(record, "AccountsLinkID")
            BSBNumber = ReadField(record, "BSBNumber")
            BankAccountNumber = ReadField(record, "BankAccountNumber")
            BankAccountTitle = ReadField(record, "BankAccountTitle")
            FinancialInstitution = ReadField(record, "FinancialInstitution")
        End Sub
    End Class

End Namespace
