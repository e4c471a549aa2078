''' <summary>
''' Filter for listing vendor entity items: all, active only, or discontinued only.
''' </summary>
Public Enum VendorEntityItemDisplayType
    All = 0
    ActiveOnly = 1
    DiscontinuedOnly = 2
End Enum
