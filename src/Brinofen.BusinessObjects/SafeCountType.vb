Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Members start at 1, so the default value 0 names no member.
    ''' </summary>
    Public Enum SafeCountType
        Morning = 1
        ChangeOver = 2
        Night = 3
    End Enum

End Namespace
