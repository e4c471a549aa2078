Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' A budget amount with its date, id and comment, filled in by setting properties.
    ''' </summary>
    Public Class TransactionBudgetDto

        Public Property Budget As Decimal
        Public Property BudgetDate As DateTime
        Public Property Id As Long
        Public Property Comment As String

        Public Sub New()
        End Sub

    End Class

End Namespace
