' Looks up a client's version record by name through the IClientVersionRepository registered in
' the IoC container.
Imports Brinofen.Common
Imports Brinofen.Services.Interfaces
Imports Brinofen.Data.Core.Interfaces.BaseSystem

Public Class ClientVersionService

#Region "Properties"

    ''' <summary>
    ''' The container is asked again on each access, so the lookup uses whatever implementation it
    ''' holds at call time.
    ''' </summary>
    Private Shared ReadOnly Property ClientVersionRepository() As IClientVersionRepository
        Get
            Return IoC.Resolve(Of IClientVersionRepository)()
        End Get
    End Property

#End Region

#Region "Public Functions"

#Region "Saves and Retrieval"


    Public Shared Function GetClientVersionByName(ByVal clientName As String) As BusinessObjects.ClientVersion
        Return ClientVersionRepository.GetClientVersionByName(clientName)
    End Function

#End Region

#End Region

End Class
