Namespace Global.Brinofen.BusinessObjects.Enums

    Public Enum EventDrivenKeyType
        None = 0
    End Enum

End Namespace
