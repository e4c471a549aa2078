Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects

Namespace Global.Brinofen.Data.Core.BaseSystem.AuditLogs

    ''' <summary>
    ''' Defines the contract for persisting a WebServiceCall. Save returns an Integer, which the
    ''' implementation takes from a scalar result.
    ''' </summary>
    Public Interface IWebServiceAuditDataRepository
        Function Save(ByVal webServiceCall As WebServiceCall) As Integer
    End Interface

End Namespace
