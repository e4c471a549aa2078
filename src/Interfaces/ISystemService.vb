Imports Brinofen.BusinessObjects

Namespace Interfaces
    Public Interface ISystemService
        Function GetDatabaseName() As String
    End Interface
End Namespace
