Namespace Global.Brinofen.Ordering.BusinessObjects

    ''' <summary>
    ''' The explicit values 0 and 1 fix the number each mode has when stored or compared as an
    ''' integer.
    ''' </summary>
    Public Enum SupplyOrderAutoStatus
        MANUAL = 0
        AUTOMATIC = 1
    End Enum

End Namespace
