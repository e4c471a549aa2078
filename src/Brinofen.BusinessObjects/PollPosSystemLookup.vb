Namespace Global.Brinofen.BusinessObjects

    ''' <summary>PollPOS ids that the code tells apart; a poll configuration's POSSystem holds the id as text.</summary>
    Public Enum PollPosSystemLookup
        NewWave = 1
    End Enum

End Namespace
