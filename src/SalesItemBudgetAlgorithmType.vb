''' <summary>
''' Type of SalesItemBudget calculation algorithm.
''' </summary>
Public Enum SalesItemBudgetAlgorithmType
    ''' <summary>
    ''' Starts at 1, so AdjustCurrentBudget is 2 and SetWeeklyBudget is 4.
    ''' </summary>
    LastYearSalesAdjustedPercentage = 1
    AdjustCurrentBudget
    SetAnnualBudget
    SetWeeklyBudget
End Enum
