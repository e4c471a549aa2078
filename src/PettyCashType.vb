' Defines the direction of a petty-cash entry and whether its input is by cashier or by register.
Imports RENVATEC.Utilities

Public Enum PettyCashType
    <EnumDescription("Withdrawal")> Withdrawal = 1
    <EnumDescription("Deposit")> Deposit = 2
End Enum

Public Enum PettyCashInputType
    None = 0
    ByCashier = 1
    ByRegister = 2
End Enum
