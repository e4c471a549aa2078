Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Enum whose only named value is Applied = 1; 0 has no name.
    ''' </summary>
    Public Enum ApplyStatus
        Applied = 1
    End Enum

End Namespace
