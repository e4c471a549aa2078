Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' DateRange is the only member and the default value 0.
    ''' </summary>
    Public Enum DateTimeUnitType
        DateRange = 0
    End Enum

End Namespace
