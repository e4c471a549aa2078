' Defines an include/exclude rule enum visible only inside the assembly, and a Short waste-type
' enum with display descriptions.
Imports RENVATEC.Utilities

Namespace BaseSystem.Queues
Friend Enum RuleType
    Include
    Exclude
End Enum
End Namespace

Public Enum WasteType As Short
    <EnumDescription("Invalid")> Invalid = 0
    <EnumDescription("Sales Item Waste")> SalesItemWaste
    <EnumDescription("Sales Item Sampling")> SalesItemSampling
End Enum
