Namespace Global.Brinofen.BusinessObjects.MxEnums

    ''' <summary>
    ''' All (0) is the only member, so a default-initialised value of this type is All.
    ''' </summary>
    Public Enum PosServiceType
        All = 0
    End Enum

End Namespace
