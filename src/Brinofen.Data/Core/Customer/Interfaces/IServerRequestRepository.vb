Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects.BaseSystem.ServerManager

Namespace Global.Brinofen.Data.Core.Customer.Interfaces

    ''' <summary>
    ''' Implemented by ServerRequestRepository, which sends the model to the ServerRequest_Save
    ''' procedure.
    ''' </summary>
    Public Interface IServerRequestRepository
        Function Save(ByVal model As ServerRequest) As Integer
    End Interface

End Namespace
