Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects

Namespace Global.Brinofen.Data.Core.BaseSystem.AuditLogs

    Partial Public Class WebServiceAuditDataRepository
        Implements IWebServiceAuditDataRepository

        ''' <summary>
        ''' Hands the whole WebServiceCall to RepositoryMapper.Parameters under the name
        ''' "webServiceCall". CInt converts the scalar result: Nothing becomes 0, while DBNull or a
        ''' non-numeric value throws.
        ''' </summary>
        Public Function Save(ByVal webServiceCall As WebServiceCall) As Integer Implements IWebServiceAuditDataRepository.Save
            Return CInt(DataUtility.ExecuteScalar("WebServiceAuditData_Save", RepositoryMapper.Parameters("webServiceCall", webServiceCall)))
        End Function
    End Class

End Namespace
