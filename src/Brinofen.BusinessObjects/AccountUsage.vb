Namespace Global.Brinofen.BusinessObjects

    ''' <summary>The uses of a chart-of-accounts account, as a bit mask.</summary>
    <Flags()>
    Public Enum AccountUsage
        None = 0
    End Enum

End Namespace
