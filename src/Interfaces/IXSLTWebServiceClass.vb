Imports Brinofen.BusinessObjects
Imports Brinofen.Data.Core
Imports Brinofen.Data.Core.Interfaces
Imports Brinofen.Data.Core.Extensions
Imports System.Data.SqlClient

Namespace Interfaces
    Public Interface IXSLTWebServiceClass
        Function GetWebServiceByID(taskXSLTWebServiceID As Integer, Optional transaction As SqlClient.SqlTransaction = Nothing) As XSLTWebService
        Function ListWebServices() As Brinofen.BusinessObjects.XSLTWebServiceList
    End Interface
End Namespace
