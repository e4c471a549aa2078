Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Enabled is 1; the value zero has no name here.
    ''' </summary>
    Public Enum MultiOrderEnum
        Enabled = 1
    End Enum

End Namespace
