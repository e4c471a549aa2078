Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' A day's banking close for one entity. It holds the cash variance, card, cheque, voucher and
    ''' other tender amounts, the amounts rebanked and withheld, and who authorised the close.
    ''' BankingCloseDetail extends it with deposit and banked totals.
    ''' </summary>
    <Serializable()>
    Public Class BankingClose

        Public Property BankingCloseID As Long
        Public Property BankingDate As DateTime
        Public Property CashVariance As Decimal
        Public Property Comments As String
        Public Property Eftpos As Decimal
        Public Property EntityID As Long
        Public Property Rebank As Decimal
        Public Property Withhold As Decimal
        ''' <summary>
        ''' The authoriser is held as a user name, whereas Banking uses the key HOAuthorisedByID.
        ''' </summary>
        Public Property AuthorisedByUsername As String
        Public Property Authorised As Boolean
        Public Property PettyCash As Decimal
        Public Property SpecialDeposits As Decimal
        Public Property Vouchers As Decimal
        Public Property Cheques As Decimal
        Public Property Catering As Decimal
        Public Property CashOut As Decimal
        Public Property VoucherCheques As Decimal
        Public Property GiftCertificateSold As Decimal
        Public Property GiftCertificateRedeemed As Decimal
        Public Property CashupDeposit As Decimal
        Public Property CashupPreviousDeposit As Decimal
        Public Property LoyaltyCard As Decimal
        Public Property NonSales As Decimal
        Public Property PaidIn As Decimal

        ''' <summary>
        ''' Leaves every amount at 0, Comments as Nothing and Authorised as False.
        ''' </summary>
        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads every property by column name through ReadField. Every decimal column except
        ''' Eftpos, Rebank and Withhold uses the two-argument form.
        ''' </summary>
        Public Sub New(ByVal record As IDataRecord)
            BankingCloseID = ReadField(record, "BankingCloseID")
            BankingDate = ReadField(record, "BankingDate")
            CashVariance = ReadField(record, "CashVariance")
            Comments = ReadField(record, "Comments")
            ' Eftpos, Rebank and Withhold are the only columns here that pass Decimal.MinValue to
            ' ReadField as a third argument.
            Eftpos = ReadField(record, "Eftpos", Decimal.MinValue)
            EntityID = ReadField(record, "EntityID")
            Rebank = ReadField(record, "Rebank", Decimal.MinValue)
            Withhold = ReadField(record, "Withhold", Decimal.MinValue)
            AuthorisedByUsername = ReadField(record, "AuthorisedByUsername")
            Authorised = ReadField(record, "Authorised")
            PettyCash = ReadField(record, "PettyCash")
            SpecialDeposits = ReadField(record, "SpecialDeposits")
            Vouchers = ReadField(record, "Vouchers")
            Cheques = ReadField(record, "Cheques")
            Catering = ReadField(record, "Catering")
            CashOut = ReadField(record, "CashOut")
            VoucherCheques = ReadField(record, "VoucherCheques")
            GiftCertificateSold = ReadField(record, "GiftCertificateSold")
            GiftCertificateRedeemed = ReadField(record, "GiftCertificateRedeemed")
            CashupDeposit = ReadField(record, "CashupDeposit")
            CashupPreviousDeposit = ReadField(record, "CashupPreviousDeposit")
            LoyaltyCard = ReadField(record, "LoyaltyCard")
            NonSales = ReadField(record, "NonSales")
            PaidIn = ReadField(record, "PaidIn")
        End Sub
    End Class

End Namespace
