Namespace Loyalty.Interfaces
    Public Interface ISchemeService
    End Interface
End Namespace
