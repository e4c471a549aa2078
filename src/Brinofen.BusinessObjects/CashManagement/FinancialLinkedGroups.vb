Namespace Global.Brinofen.BusinessObjects.CashManagement

    Public Class FinancialLinkedGroups

        Public Property FgID As Long
        Public Property Amount As Decimal
        Public Property FgDescription As String

    End Class

End Namespace
