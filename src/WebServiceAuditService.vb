#Region " Imports "
Imports Brinofen.Data
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling
Imports StructureMap
Imports Brinofen.Common.Data
Imports Brinofen.Services.Interfaces
Imports Brinofen.Data.Core.BaseSystem.AuditLogs
Imports Brinofen.Common
Imports Brinofen.BusinessObjects
#End Region

''' <summary>
''' Class to perform CRUD operations related to the "renvatec_WebServiceAudit" table.
''' </summary>

<PluggableAttribute("IWebServiceAuditService")> _
Public Class WebServiceAuditService
    Implements IWebServiceAuditService

#Region "Properties"

    ''' <summary>
    ''' Resolved from the IoC container on first use and cached in a Shared field for every
    ''' instance. The check is not locked, so simultaneous first calls may each resolve one and
    ''' either may end up cached.
    ''' </summary>
    Private Shared _webServiceAuditDataRepository As IWebServiceAuditDataRepository
    Private Shared ReadOnly Property WebServiceAuditDataRepository() As IWebServiceAuditDataRepository
        Get
            If _webServiceAuditDataRepository Is Nothing Then
                _webServiceAuditDataRepository = IoC.Resolve(Of IWebServiceAuditDataRepository)()
            End If

            Return _webServiceAuditDataRepository
        End Get
    End Property
#End Region

#Region " Methods "

    ''' <summary>
    '''     This method saves or updates a WebServiceCall item
    ''' </summary>
    ''' <param name="webServiceCall">Instance of the <see cref="WebServiceCall"></see> object to save or update</param>
    ''' <remarks>
    '''     You will need to provide an instance of the <see cref="WebServiceCall"></see> object.
    ''' </remarks>
    Public Overloads Function Save(ByVal webServiceCall As WebServiceCall) As Integer Implements IWebServiceAuditService.Save
        ' No exception policy is applied here, so repository failures reach the caller
        ' directly, and the return value is whatever the repository gives back.
        Return WebServiceAuditDataRepository.Save(webServiceCall)
    End Function

#End Region

End Class
