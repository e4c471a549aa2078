Namespace Global.Brinofen.BusinessObjects

    ''' <summary>How often an item is counted: each value is the number of a bit in an item's count-type mask.</summary>
    Public Enum CountType
        Spot = 0
        Daily = 1
        Weekly = 2
        Period = 3
        Periodic = Period
        Monthly = 4
    End Enum

End Namespace
