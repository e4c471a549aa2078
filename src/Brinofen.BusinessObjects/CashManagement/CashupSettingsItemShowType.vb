Namespace Global.Brinofen.BusinessObjects.CashManagement

    ''' <summary>How the cash-up screen shows an item: hidden, shown, or shown but not editable.</summary>
    Public Enum CashupSettingsItemShowType
        Hide = 0
        Show = 1
        Disable = 2
    End Enum

End Namespace
