Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' CalendarDays, value 0, is the sole member and thus the default.
    ''' </summary>
    Public Enum DayBasisPreference
        CalendarDays = 0
    End Enum

End Namespace
