Namespace Global.Brinofen.BusinessObjects

    Public Enum SimpleTimePunchType
    End Enum

End Namespace
