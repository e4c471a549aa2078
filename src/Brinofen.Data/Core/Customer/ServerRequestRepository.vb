Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects.BaseSystem.ServerManager
Imports Brinofen.Data.Core.Customer.Interfaces

Namespace Global.Brinofen.Data.Core.Customer

    Partial Public Class ServerRequestRepository
        Implements IServerRequestRepository

        ''' <summary>
        ''' RepositoryMapper.Parameters receives the model under the single name model and decides
        ''' how its properties become procedure parameters; the Integer returned is whatever
        ''' DataUtility.ExecuteNonQuery reports.
        ''' </summary>
        Public Function Save(ByVal model As ServerRequest) As Integer Implements IServerRequestRepository.Save
            Return DataUtility.ExecuteNonQuery("ServerRequest_Save", RepositoryMapper.Parameters("model", model))
        End Function
    End Class

End Namespace
