Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects.BaseSystem.Customer

Namespace Global.Brinofen.Data.Core.Customer.Interfaces

    ''' <summary>
    ''' Is implemented by CustomerCommunicationRepository. It reads by ID, by customer, by
    ''' communication type within a date window, or by customer within a date window, and adds Save,
    ''' Delete and UpdateCustomerID, which takes an old and a new customer ID.
    ''' </summary>
    Public Interface ICustomerCommunicationRepository
        Function Delete(ByVal customerCommunication As CustomerCommunication) As Integer
        Function GetById(ByVal id As Integer) As CustomerCommunication
        Function ListByCommunicationType(ByVal startDate As Date, ByVal endDate As Date, ByVal communicationType As Integer) As CustomerCommunicationList
        Function ListByCustomer(ByVal customerInformationID As Long) As CustomerCommunicationList
        ''' <summary>
        ''' Takes the customer ID first and then the window, whereas ListByCommunicationType puts
        ''' the dates first.
        ''' </summary>
        Function ListByCustomerStartDateEndDate(ByVal customerInformationID As Long, ByVal startDate As Date, ByVal endDate As Date) As CustomerCommunicationList
        Function Save(ByVal customerCommunication As CustomerCommunication) As Integer
        Sub UpdateCustomerID(ByVal oldCustomerId As Long, ByVal newCustomerId As Long)
    End Interface

End Namespace
