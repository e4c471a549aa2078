Namespace Global.Brinofen.BusinessObjects.CashManagement

    ''' <summary>
    ''' PaymentType is 0, so an unset MemberType variable equals PaymentType.
    ''' </summary>
    Public Enum MemberType
        PaymentType = 0
        ControlInfoGroup = 1
        PettyCashType = 2
        CashDepositFinancialTypes = 3
    End Enum

End Namespace
