Namespace Global.Brinofen.BusinessObjects

    Public Class BudgetPeriod

        ''' <summary>
        ''' Cost is 1, so a zero value matches no member.
        ''' </summary>
        Public Enum BudgetTypeEnum
            Cost = 1
        End Enum

    End Class

End Namespace
