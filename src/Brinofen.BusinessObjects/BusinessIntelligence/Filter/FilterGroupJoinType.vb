Namespace Global.Brinofen.BusinessObjects.BusinessIntelligence.Filter

    ''' <summary>The logical operator that joins a filter group's children.</summary>
    Public Enum FilterGroupJoinType
        [And] = 0
        [Or] = 1
    End Enum

End Namespace
