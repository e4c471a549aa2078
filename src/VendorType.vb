' Short-backed vendor categories, each with a display description. Distributor is zero, and
' Transfer is described as a system category.
Option Strict On
Imports RENVATEC.Utilities

Public Enum VendorType As Short
    <EnumDescription("Distributor")> Distributor = 0
    <EnumDescription("Supplier")> Supplier
    <EnumDescription("Contractor")> Contractor
    <EnumDescription("Warehouse")> Warehouse
    <EnumDescription("Manufacturer")> Manufacturer
    <EnumDescription("Service")> Service
    <EnumDescription("Transfer (System)")> Transfer
End Enum
