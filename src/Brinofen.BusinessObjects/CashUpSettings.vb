Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Marked Serializable, so instances can go through the .NET runtime serializers, which write
    ''' out each property's backing field.
    ''' </summary>
    <Serializable()>
    Public Class CashUpSettings

        ''' <summary>
        ''' Properties are declared in alphabetical order, and the record constructor assigns them
        ''' in the same order. A new setting needs a line in both places, because a property with no
        ''' line in the constructor keeps its default value when loaded.
        ''' </summary>
        Public Property AllowFloatTopUp As Boolean
        Public Property AllowPosIDAsRegisterNumber As Boolean
        Public Property AllowRelease As Boolean
        Public Property AllowSalesRefresh As Boolean
        ''' <summary>
        ''' CashCountDisplay is free text; this class does not restrict it to a set of values.
        ''' </summary>
        Public Property CashCountDisplay As String
        Public Property CashupSettingsID As Long
        Public Property CheckIfCashupInBanking As Boolean
        Public Property ControlVersion As String
        Public Property CountDisplayOrder As Integer
        Public Property CreateChequesFromCashup As Boolean
        Public Property CreateSkimsFromCashup As Boolean
        Public Property Description As String
        Public Property FixedStartingFloatRecon As Boolean
        Public Property FloatAutoCalculate As Boolean
        Public Property FloatCountVisible As Boolean
        ''' <summary>
        ''' FloatDenominationCutoff and FloatMinimum are Decimal amounts read as they are, with no
        ''' range or sign check here.
        ''' </summary>
        Public Property FloatDenominationCutoff As Decimal
        Public Property FloatMinimum As Decimal
        ''' <summary>
        ''' RecountAllowance is a String rather than a number; the constructor copies the column
        ''' without parsing it.
        ''' </summary>
        Public Property RecountAllowance As String
        Public Property RegisterCountIncludeSkims As Boolean
        Public Property RegisterCountIncludesFloat As Boolean
        Public Property RegisterCountIncludesSubTotal As Boolean
        Public Property RegisterCountVisible As Boolean
        Public Property ShowBankingEnvelope As Boolean
        Public Property ShowCardIndividual As Boolean
        Public Property ShowCards As Boolean
        Public Property ShowCashOut As Boolean
        Public Property ShowCashierClose As Boolean
        Public Property ShowCashierForCloseWithoutSales As Boolean
        Public Property ShowCatering As Boolean
        ''' <summary>
        ''' ShowCheckCount and ShowSkims are the only settings typed as CashupSettingsItemShowType
        ''' instead of Boolean. Their columns therefore carry a value that is converted to that
        ''' type, not a true/false flag.
        ''' </summary>
        Public Property ShowCheckCount As CashManagement.CashupSettingsItemShowType
        Public Property ShowChequeDetailButton As Boolean
        Public Property ShowCheques As Boolean
        Public Property ShowContinue As Boolean
        Public Property ShowCountByMachine As Boolean
        Public Property ShowCouponCount As Boolean
        Public Property ShowCouponOverShort As Boolean
        Public Property ShowDeposit As Boolean
        Public Property ShowDisclaimers As Boolean
        Public Property ShowGiftCertificatesRedeemed As Boolean
        Public Property ShowGiftCertificatesSold As Boolean
        Public Property ShowKPIs As Boolean
        Public Property ShowLoyaltyCard As Boolean
        Public Property ShowNonSales As Boolean
        Public Property ShowPaidIn As Boolean
        Public Property ShowPaidOut As Boolean
        Public Property ShowSkims As CashManagement.CashupSettingsItemShowType
        Public Property ShowStartingFloatVarianceReason As Boolean
        Public Property ShowTeamMember As Boolean
        Public Property ShowTeamMemberAuthorisation As Boolean
        Public Property ShowTotalBanking As Boolean
        Public Property ShowVoucherCheques As Boolean
        Public Property ShowVouchers As Boolean
        Public Property ShowVouchersOver As Boolean
        Public Property ShowVouchersSales As Boolean
        Public Property UseBlindCount As Boolean
        Public Property UseFixedFloat As Boolean
        Public Property UseStartingFloatCount As Boolean
        Public Property UseStartingFloatFromPOS As Boolean
        Public Property UseStoreClose As Boolean
        ''' <summary>
        ''' The two variance tolerances are Decimal amounts, and
        ''' VarianceToleranceForReasonMinimumCharacters is an Integer. This class stores them
        ''' without comparing one to another.
        ''' </summary>
        Public Property VarianceToleranceForNotification As Decimal
        Public Property VarianceToleranceForReason As Decimal
        Public Property VarianceToleranceForReasonMinimumCharacters As Integer

        ''' <summary>
        ''' Leaves every Boolean False, every number 0, every String Nothing, and the two
        ''' CashupSettingsItemShowType properties at their type's default.
        ''' </summary>
        Public Sub New()
        End Sub

        ''' <summary>
        ''' Takes an IDataRecord, so a data reader already moved onto a row with Read can be passed
        ''' directly, as can any other record. The constructor only reads and never advances it.
        ''' Each property is read from the column of the same name, including CashupSettingsID,
        ''' whose casing differs from the class name.
        ''' </summary>
        Public Sub New(ByVal record As IDataRecord)
            AllowFloatTopUp = ReadField(record, "AllowFloatTopUp")
            AllowPosIDAsRegisterNumber = ReadField(record, "AllowPosIDAsRegisterNumber")
            AllowRelease = ReadField(record, "AllowRelease")
            AllowSalesRefresh = ReadField(record, "AllowSalesRefresh")
            CashCountDisplay = ReadField(record, "CashCountDisplay")
            ' CashupSettingsID is read like any other setting; the constructor does not check that
            ' it is non-zero.
            CashupSettingsID = ReadField(record, "CashupSettingsID")
            CheckIfCashupInBanking = ReadField(record, "CheckIfCashupInBanking")
            ControlVersion = ReadField(record, "ControlVersion")
            CountDisplayOrder = ReadField(record, "CountDisplayOrder")
            CreateChequesFromCashup = ReadField(record, "CreateChequesFromCashup")
            CreateSkimsFromCashup = ReadField(record, "CreateSkimsFromCashup")
            Description = ReadField(record, "Description")
            FixedStartingFloatRecon = ReadField(record, "FixedStartingFloatRecon")
            FloatAutoCalculate = ReadField(record, "FloatAutoCalculate")
            FloatCountVisible = ReadField(record, "FloatCountVisible")
            FloatDenominationCutoff = ReadField(record, "FloatDenominationCutoff")
            FloatMinimum = ReadField(record, "FloatMinimum")
            RecountAllowance = ReadField(record, "RecountAllowance")
            RegisterCountIncludeSkims = ReadField(record, "RegisterCountIncludeSkims")
            RegisterCountIncludesFloat = ReadField(record, "RegisterCountIncludesFloat")
            RegisterCountIncludesSubTotal = ReadField(record, "RegisterCountIncludesSubTotal")
            RegisterCountVisible = ReadField(record, "RegisterCountVisible")
            ShowBankingEnvelope = ReadField(record, "ShowBankingEnvelope")
            ShowCardIndividual = ReadField(record, "ShowCardIndividual")
            ShowCards = ReadField(record, "ShowCards")
            ShowCashOut = ReadField(record, "ShowCashOut")
            ShowCashierClose = ReadField(record, "ShowCashierClose")
            ShowCashierForCloseWithoutSales = ReadField(record, "ShowCashierForCloseWithoutSales")
            ShowCatering = ReadField(record, "ShowCatering")
            ' The value ReadField returns for this column must be convertible to
            ' CashupSettingsItemShowType, or this assignment fails at run time.
            ShowCheckCount = ReadField(record, "ShowCheckCount")
            ShowChequeDetailButton = ReadField(record, "ShowChequeDetailButton")
            ShowCheques = ReadField(record, "ShowCheques")
            ShowContinue = ReadField(record, "ShowContinue")
            ShowCountByMachine = ReadField(record, "ShowCountByMachine")
            ShowCouponCount = ReadField(record, "ShowCouponCount")
            ShowCouponOverShort = ReadField(record, "ShowCouponOverShort")
            ShowDeposit = ReadField(record, "ShowDeposit")
            ShowDisclaimers = ReadField(record, "ShowDisclaimers")
            ShowGiftCertificatesRedeemed = ReadField(record, "ShowGiftCertificatesRedeemed")
            ShowGiftCertificatesSold = ReadField(record, "ShowGiftCertificatesSold")
            ShowKPIs = ReadField(record, "ShowKPIs")
            ShowLoyaltyCard = ReadField(record, "ShowLoyaltyCard")
            ShowNonSales = ReadField(record, "ShowNonSales")
            ShowPaidIn = ReadField(record, "ShowPaidIn")
            ShowPaidOut = ReadField(record, "ShowPaidOut")
            ' The same conversion rule as ShowCheckCount applies to ShowSkims.
            ShowSkims = ReadField(record, "ShowSkims")
            ShowStartingFloatVarianceReason = ReadField(record, "ShowStartingFloatVarianceReason")
            ShowTeamMember = ReadField(record, "ShowTeamMember")
            ShowTeamMemberAuthorisation = ReadField(record, "ShowTeamMemberAuthorisation")
            ShowTotalBanking = ReadField(record, "ShowTotalBanking")
            ShowVoucherCheques = ReadField(record, "ShowVoucherCheques")
            ShowVouchers = ReadField(record, "ShowVouchers")
            ShowVouchersOver = ReadField(record, "ShowVouchersOver")
            ShowVouchersSales = ReadField(record, "ShowVouchersSales")
            UseBlindCount = ReadField(record, "UseBlindCount")
            UseFixedFloat = ReadField(record, "UseFixedFloat")
            UseStartingFloatCount = ReadField(record, "UseStartingFloatCount")
            UseStartingFloatFromPOS = ReadField(record, "UseStartingFloatFromPOS")
            UseStoreClose = ReadField(record, "UseStoreClose")
            VarianceToleranceForNotification = ReadField(record, "VarianceToleranceForNotification")
            VarianceToleranceForReason = ReadField(record, "VarianceToleranceForReason")
            ' Each assignment reads an independent column, so their order has no effect on the
            ' result, and new lines can go anywhere in the list.
            VarianceToleranceForReasonMinimumCharacters = ReadField(record, "VarianceToleranceForReasonMinimumCharacters")
        End Sub
    End Class

End Namespace
