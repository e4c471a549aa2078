Namespace Global.Brinofen.BusinessObjects

    ''' <summary>The min-max ordering rules: how many past orders and standard deviations set the levels, and whether zero quantities count.</summary>
    <Serializable()>
    Public Class MinMaxRuleGroup
        Inherits BaseSystem.Rules.RuleGroupBase

        Public Property TotalOrders As Integer
        Public Property TotalStandardDeviations As Double
        Public Property UseZeroValues As Boolean

    End Class

End Namespace
