''' <summary>
''' factory interface for client specific period close functionality.
''' </summary>
Public Interface IPeriodCloseConfig
    'Predicate that determines whether or not the current entity should use the standard period close routines or not.
    Function UseStandardPeriodClose(entityId As Int64) As Boolean
    'Gets the type of module lock applicable to the clients specific period close implementation.
    Function GetLockModuleType(entityID As Int64) As Int32
End Interface
