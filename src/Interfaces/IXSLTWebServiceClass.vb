Imports Brinofen.BusinessObjects
Imports System.Data.SqlClient

Namespace Interfaces
    Public Interface IXSLTWebServiceClass
        ''' <summary>
        ''' Takes an Integer id and an optional SqlTransaction, so the read can join an open
        ''' transaction.
        ''' </summary>
        Function GetWebServiceByID(taskXSLTWebServiceID As Integer, Optional transaction As SqlClient.SqlTransaction = Nothing) As XSLTWebService
        Function ListWebServices() As Brinofen.BusinessObjects.XSLTWebServiceList
    End Interface
End Namespace
