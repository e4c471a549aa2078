Namespace Global.Brinofen.BusinessObjects.CashManagement

    Public Class FinancialGroupMemberDetail

        Public Property FinancialGroupMemberID As Long
        Public Property FinancialGroupID As Long
        Public Property CalculationOptionEnum As String
        Public Property FinancialGroupMemberCategoryID As Long
        Public Property FinancialGroupMemberTypeID As Long

    End Class

End Namespace
