Namespace Global.Brinofen.BusinessObjects

    <Serializable()>
    Public Class BankingEftposRecon

        ''' <summary>
        ''' Money amounts, CashOut and Variance included, are Decimal; Variance is read as stored
        ''' rather than computed from the amounts.
        ''' </summary>
        Public Property AmountCollected As Decimal
        Public Property AmountDeposit As Decimal
        Public Property BankingCloseID As Long
        Public Property BankingEftposReconID As Long
        Public Property CashOut As Decimal
        Public Property Collected As Boolean
        Public Property HOConfirmedByUserID As Long
        Public Property Variance As Decimal

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Accepts any IDataRecord; BankingEftposReconList passes its IDataReader, and this reads
        ''' the row the reader is on without calling Read itself.
        ''' </summary>
        Public Sub New(ByVal record As IDataRecord)
            ' Each result converts on assignment to the property's declared type.
            AmountCollected = ReadField(record, "AmountCollected")
            AmountDeposit = ReadField(record, "AmountDeposit")
            BankingCloseID = ReadField(record, "BankingCloseID")
            BankingEftposReconID = ReadField(record, "BankingEftposReconID")
            CashOut = ReadField(record, "CashOut")
            Collected = ReadField(record, "Collected")
            HOConfirmedByUserID = ReadField(record, "HOConfirmedByUserID")
            Variance = ReadField(record, "Variance")
        End Sub
    End Class

End Namespace
