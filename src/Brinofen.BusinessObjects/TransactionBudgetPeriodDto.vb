Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' A budget amount with its date and the start and end dates of its period.
    ''' </summary>
    Public Class TransactionBudgetPeriodDto

        Public Property Budget As Decimal
        Public Property BudgetDate As DateTime
        Public Property StartDate As DateTime
        Public Property EndDate As DateTime

        Public Sub New()
        End Sub

    End Class

End Namespace
