Namespace Global.Brinofen.BusinessObjects.Projections

    ''' <summary>
    ''' Defines one member, None, valued 0, which is also the enum's default.
    ''' </summary>
    Public Enum AdjustmentCategoryType
        None = 0
    End Enum

End Namespace
