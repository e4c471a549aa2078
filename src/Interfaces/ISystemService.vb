Imports Brinofen.BusinessObjects

Namespace Interfaces
    ''' <summary>
    ''' Declares reads of the database name and the MxSystem record. [Get] is bracketed because Get
    ''' is a VB keyword.
    ''' </summary>
    Public Interface ISystemService
        Function GetDatabaseName() As String
        Function [Get]() As MxSystem
    End Interface
End Namespace
