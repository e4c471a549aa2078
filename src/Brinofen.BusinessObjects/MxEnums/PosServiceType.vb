Namespace Global.Brinofen.BusinessObjects.MxEnums

    Public Enum PosServiceType
    End Enum

End Namespace
