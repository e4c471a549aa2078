Imports Brinofen.Common
Imports Brinofen.BusinessObjects

Namespace Interfaces
    Public Interface IWebServiceAuditService
        ''' <summary>
        ''' Takes one WebServiceCall record and hands back an Integer result.
        ''' </summary>
        Function Save(webServiceCall As WebServiceCall) As Integer
    End Interface
End Namespace
