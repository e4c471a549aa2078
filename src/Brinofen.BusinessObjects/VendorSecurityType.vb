Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Each member has an explicit value, so reordering the members keeps each one's integer.
    ''' </summary>
    Public Enum VendorSecurityType
        IsLocalVendor = 0
        IsAdminAndLinked = 1
        IsNotLinkedVendor = 2
    End Enum

End Namespace
