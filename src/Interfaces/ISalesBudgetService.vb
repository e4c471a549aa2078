Namespace Interfaces
    ''' <summary>
    ''' Declares an empty contract with no members, so implementing it requires nothing.
    ''' </summary>
    Public Interface ISalesBudgetService
    End Interface
End Namespace
