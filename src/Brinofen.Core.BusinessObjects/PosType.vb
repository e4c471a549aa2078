Namespace Global.Brinofen.Core.BusinessObjects

    ''' <summary>A poll configuration's POS system id (its POSSystem holds the id as text); iPOS is the NewWave system of PollPosSystemLookup.</summary>
    Public Enum PosType
        IPos = 1
    End Enum

End Namespace
