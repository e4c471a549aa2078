' Distinguishes inventory items (0) from vendor entity items (1), each with a display description.
Imports RENVATEC.Utilities

Public Enum ItemLevel As Short
    <EnumDescription("Inventory Item")> InventoryItem = 0
    <EnumDescription("Vendor Entity Item")> VendorEntityItem
End Enum
