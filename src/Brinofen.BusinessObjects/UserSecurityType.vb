Namespace Global.Brinofen.BusinessObjects

    Public Enum UserSecurityType
        ForVendorLocal = 0
    End Enum

End Namespace
