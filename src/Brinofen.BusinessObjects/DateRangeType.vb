Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' LastXDays is the only member and, being 0, the default.
    ''' </summary>
    Public Enum DateRangeType
        LastXDays = 0
    End Enum

End Namespace
