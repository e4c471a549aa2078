Namespace Global.Brinofen.BusinessObjects

    <Serializable()>
    Public Class BankingSettings

        ''' <summary>
        ''' Holds the same three column names that BankingDepositSettings reads, without its
        ''' BankingSettingsID and Description.
        ''' </summary>
        Public Property NumberOfDeposits As Integer
        Public Property OnlyIncludeCurrentDayTransactions As Boolean
        Public Property ExpectedDepositFromPolling As Boolean

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads the record's current row, so a reader must already be positioned with Read.
        ''' </summary>
        Public Sub New(ByVal record As IDataRecord)
            NumberOfDeposits = ReadField(record, "NumberOfDeposits")
            OnlyIncludeCurrentDayTransactions = ReadField(record, "OnlyIncludeCurrentDayTransactions")
            ExpectedDepositFromPolling = ReadField(record, "ExpectedDepositFromPolling")
        End Sub
    End Class

End Namespace
