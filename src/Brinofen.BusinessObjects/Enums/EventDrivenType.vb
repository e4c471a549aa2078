Namespace Global.Brinofen.BusinessObjects.Enums

    Public Enum EventDrivenType
    End Enum

End Namespace
