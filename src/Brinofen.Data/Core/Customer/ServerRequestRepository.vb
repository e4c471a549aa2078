Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects.BaseSystem.ServerManager

Namespace Global.Brinofen.Data.Core.Customer

    Partial Public Class ServerRequestRepository
        Implements Brinofen.Data.Core.Customer.Interfaces.IServerRequestRepository

        Public Function Save(ByVal model As ServerRequest) As Boolean Implements Brinofen.Data.Core.Customer.Interfaces.IServerRequestRepository.Save
            Return DataUtility.ExecuteNonQuery("ServerRequest_Save", RepositoryMapper.Parameters("model", model)) > 0
        End Function
    End Class

End Namespace
