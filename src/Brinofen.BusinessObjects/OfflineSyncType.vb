Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' The kinds of record an offline store queues for synchronisation; an OfflineSync row names its
    ''' kind by member name in SyncType. The names are inferred from the offline records
    ''' OfflineServiceShared processes (cash-ups, bankings, float counts, float and register float
    ''' movements); the code that reads them gives none.
    ''' </summary>
    Public Enum OfflineSyncType
        CashUp = 1
        Banking = 2
        FloatCount = 3
        FloatMovement = 4
        RegisterFloatMovement = 5
    End Enum

End Namespace
