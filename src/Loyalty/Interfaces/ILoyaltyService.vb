Namespace Loyalty.Interfaces
    Public Interface ILoyaltyService
        ''' <summary>
        ''' Returns an IEnumerable(Of Object), so callers must cast each element.
        ''' </summary>
        Function ListAllExternalTenants() As IEnumerable(Of Object)
    End Interface
End Namespace
