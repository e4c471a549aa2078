Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' The values are set explicitly, so reordering members keeps each member's number.
    ''' </summary>
    Public Enum UserSecurityType
        HeadOffice = 0
        ForVendorLocal = 1
        Multiple = 2
    End Enum

End Namespace
