Namespace Global.Brinofen.BusinessObjects.BaseSystem.Rules

    ''' <summary>
    ''' Values are explicit, so reordering the members keeps each one's number.
    ''' </summary>
    Public Enum RuleModule
        ItemSafetyStock = 0
        MinMaxOrder = 1
        TimeAttendance = 2
    End Enum

End Namespace
