' A Short-backed setting that either follows the default discontinue date or forces it on or off.
Imports MMS.Utilities

Public Enum DiscontinueDateOverridden As Short
    <EnumDescription("Follow Default")> [Default] = 0
    <EnumDescription("Force On")> ForceOn = 1
    <EnumDescription("Force Off")> ForceOff = 2
End Enum
