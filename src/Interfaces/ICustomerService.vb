Imports Brinofen.BusinessObjects
Imports Brinofen.External.Services.Interfaces
Imports Brinofen.External.BusinessObjects

Namespace Interfaces
    Public Interface ICustomerService
        Function GetByCustomerInformationID(customerInformationID As Long) As CustomerInformation
        ''' <summary>
        ''' Adding returns a Long, while updating the same extended record returns an Integer.
        ''' </summary>
        Function AddCustomerInformationExtended(customerExtended As CustomerInformationExtended) As Long
        ''' <summary>
        ''' Returns an Integer, not a Boolean, for the name check within one store.
        ''' </summary>
        Function CheckForUniqueCustomerName(entityID As Long, customerName As String) As Integer
        Function UpdateCustomerInformationExtended(customerExtended As CustomerInformationExtended) As Integer
        Function GetCustomerExtendedByCustomerID(customerInformationID As Long) As CustomerInformationExtendedList
        ''' <summary>
        ''' AutoCustomerName is read-only and takes no arguments.
        ''' </summary>
        ReadOnly Property AutoCustomerName As String
    End Interface
End Namespace
