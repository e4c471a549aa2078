Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Day is 0, so an unassigned value of this type means Day.
    ''' </summary>
    Public Enum SafetyStockUnitEnum
        Day = 0
        Percent = 1
        Units = 2
    End Enum

End Namespace
