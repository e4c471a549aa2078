Namespace Global.Brinofen.BusinessObjects

    <Serializable()>
    Public Class BankingDepositSettings

        ''' <summary>
        ''' Adds an ID and a Description to the three settings that BankingSettings also holds, read
        ''' from identically named columns.
        ''' </summary>
        Public Property BankingSettingsID As Integer
        Public Property Description As String
        Public Property NumberOfDeposits As Integer
        Public Property OnlyIncludeCurrentDayTransactions As Boolean
        Public Property ExpectedDepositFromPolling As Boolean

        Public Sub New()
        End Sub

        Public Sub New(ByVal record As IDataRecord)
            ' Each ReadField result converts on assignment to the property's type, so
            ' NumberOfDeposits needs an integer-convertible column and the two flags need
            ' Boolean-convertible ones.
            BankingSettingsID = ReadField(record, "BankingSettingsID")
            Description = ReadField(record, "Description")
            NumberOfDeposits = ReadField(record, "NumberOfDeposits")
            OnlyIncludeCurrentDayTransactions = ReadField(record, "OnlyIncludeCurrentDayTransactions")
            ExpectedDepositFromPolling = ReadField(record, "ExpectedDepositFromPolling")
        End Sub
    End Class

End Namespace
