Namespace Global.Brinofen.BusinessObjects.DataValidation

    <Serializable()>
    Public Class ChecksumValidation

        Public Property ChecksumDebitTotal As Decimal
        Public Property ChecksumTranCount As Integer
        Public Property TotalCheckSumAmount As Decimal
        ''' <summary>
        ''' A Decimal, while ChecksumTranCount is an Integer.
        ''' </summary>
        Public Property TotalCheckSumCount As Decimal

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Takes an IDataRecord, so it reads only the row the caller is on, by column name through
        ''' ReadField.
        ''' </summary>
        Public Sub New(ByVal record As IDataRecord)
            ChecksumDebitTotal = ReadField(record, "ChecksumDebitTotal")
            ChecksumTranCount = ReadField(record, "ChecksumTranCount")
            TotalCheckSumAmount = ReadField(record, "TotalCheckSumAmount")
            TotalCheckSumCount = ReadField(record, "TotalCheckSumCount")
        End Sub
    End Class

End Namespace
