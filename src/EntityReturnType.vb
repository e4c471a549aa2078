' Four ways an entity's return is handled, numbered 0 to 3, each with a display label.
Imports MMS.Utilities

Public Enum EntityReturnType
    <EnumDescription("Online")> Online = 0
    <EnumDescription("Entered By Head Office")> EnteredByHeadOffice = 1
    <EnumDescription("Paper Work Only")> PaperWorkOnly = 2
    <EnumDescription("Not Required")> NotRequired = 3
End Enum
