Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' One deposit bag of a banking, linked by BankingID. It holds the amounts deposited and
    ''' collected, the variance, the bag and receipt numbers, and the head office confirmation and
    ''' witness.
    ''' </summary>
    <Serializable()>
    Public Class BankingDeposit

        Public Property AmountCollected As Decimal
        Public Property AmountDeposit As Decimal
        Public Property BagNo As String
        Public Property BankingDepositID As Long
        ''' <summary>
        ''' The parent banking's key, matching Banking.BankingID.
        ''' </summary>
        Public Property BankingID As Long
        Public Property Collected As Boolean
        Public Property DateAuthorised As DateTime
        Public Property HOConfirmedByUserID As Long
        Public Property HOWitnessedByUserID As Long
        Public Property Lost As Boolean
        Public Property ReceiptNo As String
        Public Property TransactionDate As DateTime
        ''' <summary>
        ''' Variance is read from the record as stored. It is not computed here from AmountDeposit
        ''' and AmountCollected.
        ''' </summary>
        Public Property Variance As Decimal
        Public Property AutoBillAmount As Decimal
        ''' <summary>
        ''' AutoBillAmount, ManualCashAmount and ManualCheckAmount are each read separately. Nothing
        ''' here checks that they add up to AmountDeposit.
        ''' </summary>
        Public Property ManualCashAmount As Decimal
        Public Property ManualCheckAmount As Decimal
        ''' <summary>
        ''' This flag is only stored here. Leaving the deposit out of any total is up to the code
        ''' that reads it.
        ''' </summary>
        Public Property ExcludeFromBanking As Boolean
        Public Property DepositManagerID As Long
        Public Property DepositWitnessID As Long
        ''' <summary>
        ''' The witness is held both by key (DepositWitnessID) and by name, while the manager is
        ''' held by key only.
        ''' </summary>
        Public Property DepositWitnessName As String

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads all 20 properties from one row by column name through ReadField.
        ''' </summary>
        Public Sub New(ByVal record As IDataRecord)
            AmountCollected = ReadField(record, "AmountCollected")
            AmountDeposit = ReadField(record, "AmountDeposit")
            BagNo = ReadField(record, "BagNo")
            BankingDepositID = ReadField(record, "BankingDepositID")
            BankingID = ReadField(record, "BankingID")
            Collected = ReadField(record, "Collected")
            DateAuthorised = ReadField(record, "DateAuthorised")
            HOConfirmedByUserID = ReadField(record, "HOConfirmedByUserID")
            HOWitnessedByUserID = ReadField(record, "HOWitnessedByUserID")
            Lost = ReadField(record, "Lost")
            ReceiptNo = ReadField(record, "ReceiptNo")
            TransactionDate = ReadField(record, "TransactionDate")
            Variance = ReadField(record, "Variance")
            AutoBillAmount = ReadField(record, "AutoBillAmount")
            ManualCashAmount = ReadField(record, "ManualCashAmount")
            ManualCheckAmount = ReadField(record, "ManualCheckAmount")
            ExcludeFromBanking = ReadField(record, "ExcludeFromBanking")
            DepositManagerID = ReadField(record, "DepositManagerID")
            DepositWitnessID = ReadField(record, "DepositWitnessID")
            DepositWitnessName = ReadField(record, "DepositWitnessName")
        End Sub
    End Class

End Namespace
