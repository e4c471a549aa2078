Namespace Global.Brinofen.BusinessObjects.CashManagement

    Public Class MemberType

        Public Enum PaymentType
        End Enum

        Public Enum PettyCashType
        End Enum

        Public Enum CashDepositFinancialTypes
        End Enum

        Public Shared Property ControlInfoGroup As String

    End Class

End Namespace
