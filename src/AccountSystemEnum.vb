' Lists the accounting systems as fixed integer codes from 0 to 10, each carrying a display label
' through the EnumDescription attribute.
Imports MMS.Utilities

Public Enum AccountSystemEnum
    <EnumDescription("MYOB")> Myob = 0
    <EnumDescription("Quicken Enterprise")> QuickenEnterprise = 1
    <EnumDescription("Quicken")> Quicken = 2
    <EnumDescription("Finance One")> FinanceOne = 3
    <EnumDescription("SAP")> Sap = 4
    <EnumDescription("Accrivia")> Accrivia = 5
    <EnumDescription("Paylocity")> Paylocity = 6
    <EnumDescription("Neller")> Neller = 7
    <EnumDescription("HDS")> Hds = 8
    <EnumDescription("SUN A")> SunA = 9
    <EnumDescription("Oracle")> Oracle = 10
End Enum
