Namespace Loyalty.Interfaces
    Public Interface ISchemeService
        ''' <summary>
        ''' Returns Object, so a caller must cast the scheme to use it.
        ''' </summary>
        Function GetScheme(schemeName As String) As Object
    End Interface
End Namespace
