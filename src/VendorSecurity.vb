''' <summary>
''' Filter for vendor scope: all vendors, global vendors only, or local vendors only.
''' </summary>
Public Enum VendorSecurity
    All = 0
    GlobalOnly = 1
    LocalOnly = 2
End Enum
