''' <summary>
''' Lifecycle states of an entity, numbered from 1, so 0 matches no member.
''' </summary>
Public Enum EntityStatus
    [New] = 1
    Open = 2
    Closed = 3
    Archive = 4
    Future = 5
End Enum
