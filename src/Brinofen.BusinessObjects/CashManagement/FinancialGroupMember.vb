Namespace Global.Brinofen.BusinessObjects.CashManagement

    Public Class FinancialGroupMember

    End Class

End Namespace
