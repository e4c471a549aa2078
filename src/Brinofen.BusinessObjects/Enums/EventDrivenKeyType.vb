Namespace Global.Brinofen.BusinessObjects.Enums

    ''' <summary>What an event's integer, long or string key identifies; None leaves the key type empty.</summary>
    Public Enum EventDrivenKeyType
        None = 0
        Task = 1
    End Enum

End Namespace
