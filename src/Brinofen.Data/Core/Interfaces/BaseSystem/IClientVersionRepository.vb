Imports System.Data.SqlClient

Namespace Global.Brinofen.Data.Core.Interfaces.BaseSystem

    Public Interface IClientVersionRepository
        ''' <summary>
        ''' Looks up a single ClientVersion by the client name string.
        ''' </summary>
        Function GetClientVersionByName(ByVal clientName As String) As BusinessObjects.ClientVersion
    End Interface

End Namespace
