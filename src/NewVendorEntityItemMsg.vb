' Holds the new-vendor-item notice as descriptions. The subject and each detail line take one {0}
' value.
Option Strict On
Imports RENVATEC.Utilities

Public Enum NewVendorEntityItemMsg
    <EnumDescription("New vendor item '{0}'")> Subject
    <EnumDescription("A new vendor item is available for ordering:")> Line1
    <EnumDescription("Vendor: {0}")> Line2
    <EnumDescription("Description: {0}")> Line3
    <EnumDescription("Vendor Code: {0}")> Line4
End Enum
