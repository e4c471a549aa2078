Namespace Global.Brinofen.BusinessObjects.BaseSystem.Rules

    ''' <summary>How a rule compares a value with its condition value.</summary>
    Public Enum Conditions
        EqualTo = 1
        LessThan = 2
        LessThanOrEqual = 3
        GreaterThan = 4
        GreaterThanOrEqual = 5
    End Enum

End Namespace
