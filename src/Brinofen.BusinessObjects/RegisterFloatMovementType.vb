Namespace Global.Brinofen.BusinessObjects

    Public Enum RegisterFloatMovementType
        ''' <summary>
        ''' No member has the value 0, so a zero type id matches none of them.
        ''' </summary>
        OpeningCount = 1
        Topup = 2
        Skim = 3
        ClosingCount = 4
    End Enum

End Namespace
