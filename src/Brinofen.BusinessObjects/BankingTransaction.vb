Namespace Global.Brinofen.BusinessObjects

    <Serializable()>
    Public Class BankingTransaction

        ''' <summary>
        ''' The five money columns, Variance included, are Decimal and read as stored; this class
        ''' computes none of them from the others.
        ''' </summary>
        Public Property ActualDeposit As Decimal
        Public Property AmountCollected As Decimal
        Public Property AmountConfirmed As Decimal
        ''' <summary>
        ''' BankingFloatCountID, TransactionCashDepositID, TransactionPettyCashID and
        ''' TransactionControlInfoID are separate Long columns, so one row can carry several of them
        ''' at once.
        ''' </summary>
        Public Property BankingFloatCountID As Long
        Public Property BankingID As Long
        Public Property BankingTransactionID As Long
        ''' <summary>
        ''' BusinessDay and TransactionDate are read from separate columns and may differ; nothing
        ''' here ties one to the other.
        ''' </summary>
        Public Property BusinessDay As DateTime
        Public Property ClerkName As String
        Public Property Collected As Boolean
        Public Property Comment As String
        Public Property ConfirmedByName As String
        Public Property ConfirmedByUserID As Long
        ''' <summary>
        ''' EmailSent is read as stored; this class does not send anything or set it.
        ''' </summary>
        Public Property EmailSent As Boolean
        Public Property EntityID As Long
        Public Property ExpectedDeposit As Decimal
        ''' <summary>
        ''' FiscalYear and PeriodNo are Integers read as given; no date is derived from them here.
        ''' </summary>
        Public Property FiscalYear As Integer
        Public Property HOConfirmedByUserID As Long
        Public Property ManagerName As String
        Public Property PeriodNo As Integer
        Public Property ReceiptNo As String
        Public Property TransactionCashDepositID As Long
        Public Property TransactionControlInfoID As Long
        Public Property TransactionDate As DateTime
        Public Property TransactionPettyCashID As Long
        ''' <summary>
        ''' Type is a String, so code branching on it compares text, not an enum value.
        ''' </summary>
        Public Property Type As String
        Public Property Variance As Decimal

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads twenty-six columns by name from the record's current row, one per property;
        ''' BankingTransactionList passes its IDataReader, which inherits IDataRecord.
        ''' </summary>
        Public Sub New(ByVal record As IDataRecord, Optional ByVal fullLoad As Boolean = True)
            ActualDeposit = ReadField(record, "ActualDeposit")
            AmountCollected = ReadField(record, "AmountCollected")
            AmountConfirmed = ReadField(record, "AmountConfirmed")
            BankingFloatCountID = ReadField(record, "BankingFloatCountID")
            BankingID = ReadField(record, "BankingID")
            BankingTransactionID = ReadField(record, "BankingTransactionID")
            BusinessDay = ReadField(record, "BusinessDay")
            ClerkName = ReadField(record, "ClerkName")
            Collected = ReadField(record, "Collected")
            Comment = ReadField(record, "Comment")
            ConfirmedByName = ReadField(record, "ConfirmedByName")
            ConfirmedByUserID = ReadField(record, "ConfirmedByUserID")
            EmailSent = ReadField(record, "EmailSent")
            EntityID = ReadField(record, "EntityID")
            ExpectedDeposit = ReadField(record, "ExpectedDeposit")
            FiscalYear = ReadField(record, "FiscalYear")
            HOConfirmedByUserID = ReadField(record, "HOConfirmedByUserID")
            ManagerName = ReadField(record, "ManagerName")
            PeriodNo = ReadField(record, "PeriodNo")
            ReceiptNo = ReadField(record, "ReceiptNo")
            TransactionCashDepositID = ReadField(record, "TransactionCashDepositID")
            TransactionControlInfoID = ReadField(record, "TransactionControlInfoID")
            ' Each result converts on assignment to the property's type, so TransactionDate's
            ' column must hold a value convertible to DateTime.
            TransactionDate = ReadField(record, "TransactionDate")
            TransactionPettyCashID = ReadField(record, "TransactionPettyCashID")
            Type = ReadField(record, "Type")
            Variance = ReadField(record, "Variance")
        End Sub
    End Class

End Namespace
