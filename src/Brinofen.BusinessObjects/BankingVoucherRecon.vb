Namespace Global.Brinofen.BusinessObjects

    <Serializable()>
    Public Class BankingVoucherRecon

        ''' <summary>
        ''' Amount, AmountCollected and Variance are separate Decimal columns; Variance is not
        ''' recomputed from the other two here.
        ''' </summary>
        Public Property Amount As Decimal
        Public Property AmountCollected As Decimal
        Public Property BankingCloseID As Long
        Public Property BankingVoucherReconID As Long
        Public Property Collected As Boolean
        Public Property HOConfirmedByUserID As Long
        Public Property Variance As Decimal

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads seven columns by name from the record's current row; BankingVoucherReconList
        ''' passes an IDataReader, which inherits IDataRecord, after each Read.
        ''' </summary>
        Public Sub New(ByVal record As IDataRecord)
            Amount = ReadField(record, "Amount")
            AmountCollected = ReadField(record, "AmountCollected")
            BankingCloseID = ReadField(record, "BankingCloseID")
            BankingVoucherReconID = ReadField(record, "BankingVoucherReconID")
            ' Collected is a Boolean, so its column must convert to True or False.
            Collected = ReadField(record, "Collected")
            HOConfirmedByUserID = ReadField(record, "HOConfirmedByUserID")
            Variance = ReadField(record, "Variance")
        End Sub
    End Class

End Namespace
