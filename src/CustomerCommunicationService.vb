' Shared facade over the customer-communication repository. Each public method passes its
' arguments unchanged to the repository and returns its result, with no checks, caching or error
' handling of its own. The repository is fetched through the private property, which asks the IoC
' container on every read instead of keeping an instance in this class.
Imports Brinofen.Common
Imports Brinofen.Common.Data
Imports Brinofen.BusinessObjects.BaseSystem.Customer
Imports Brinofen.Data.Core.Customer.Interfaces

Public Class CustomerCommunicationService
#Region "Service Members"
    ''' <summary>
    ''' Calls IoC.Resolve on each access, so every service call uses whatever implementation the
    ''' container supplies at that moment.
    ''' </summary>
    Private Shared ReadOnly Property CustomerCommunicationRepository() As ICustomerCommunicationRepository
        Get
            Return IoC.Resolve(Of ICustomerCommunicationRepository)
        End Get
    End Property
#End Region

#Region "CRUD Delegate Operations"
    Public Shared Function Save(ByVal customerCommunication As CustomerCommunication) As Integer
        Return CustomerCommunicationRepository.Save(customerCommunication)
    End Function

    Public Shared Function GetById(ByVal id As Integer) As CustomerCommunication
        Return CustomerCommunicationRepository.GetById(id)
    End Function

    Public Shared Function Delete(ByVal customerCommunication As CustomerCommunication) As Integer
        Return CustomerCommunicationRepository.Delete(customerCommunication)
    End Function
#End Region

    Public Shared Function ListByCustomer(ByVal customerInformationID As Long) As CustomerCommunicationList
        Return CustomerCommunicationRepository.ListByCustomer(customerInformationID)
    End Function

    ''' <summary>
    ''' The date range and the integer type code are passed through as given; no ordering of
    ''' startDate and endDate is enforced here.
    ''' </summary>
    Public Shared Function ListByCommunicationType(ByVal startDate As Date, ByVal endDate As Date, ByVal communicationType As Integer) As CustomerCommunicationList
        Return CustomerCommunicationRepository.ListByCommunicationType(startDate, endDate, communicationType)
    End Function

    Public Shared Function ListByCustomerStartDateEndDate(ByVal customerInformationID As Long, ByVal startDate As Date, ByVal endDate As Date) As CustomerCommunicationList
        Return CustomerCommunicationRepository.ListByCustomerStartDateEndDate(customerInformationID, startDate, endDate)
    End Function

    ''' <summary>
    ''' Forwards to the repository's UpdateCustomerID, which has a different name, so search for
    ''' both names when tracing callers.
    ''' </summary>
    Public Shared Sub UpdateCustomerInformationId(ByVal oldCustomerId As Long, ByVal newCustomerId As Long)
        CustomerCommunicationRepository.UpdateCustomerID(oldCustomerId, newCustomerId)
    End Sub
End Class
