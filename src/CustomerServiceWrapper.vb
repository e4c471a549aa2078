' Implements ICustomerService mostly by forwarding each call to the shared CustomerService methods
' with the same arguments. The one exception is the extended update: when the record carries a
' positive TenantID, the update captures EntityID and CustomerInformationID into an
' ExtLinkCustomerInformationExternalEntity and replaces EntityID with Long.MinValue before the
' update runs. After the update returns, the captured link is saved through the injected
' external-entity service.
Imports Brinofen.Services.Interfaces
Imports Brinofen.BusinessObjects
Imports Brinofen.External.Services.Interfaces
Imports Brinofen.External.BusinessObjects

Public Class CustomerServiceWrapper
    Implements ICustomerService

    ''' <summary>
    ''' Used only by UpdateCustomerInformationExtended, and only when TenantID is positive.
    ''' </summary>
    Private ReadOnly _extLinkCustomerInformationExternalEntityService As IExtLinkCustomerInformationExternalEntityService


    ''' <summary>
    ''' The service is stored without a null check, so a Nothing argument fails only when a tenant
    ''' update reaches Save.
    ''' </summary>
    Public Sub New(extLinkCustomerInformationExternalEntityService As IExtLinkCustomerInformationExternalEntityService)
        _extLinkCustomerInformationExternalEntityService = extLinkCustomerInformationExternalEntityService
    End Sub

    Public Function GetByCustomerInformationID(customerInformationID As Long) As CustomerInformation Implements ICustomerService.GetByCustomerInformationID
        Return CustomerService.GetByCustomerInformationID(customerInformationID)
    End Function

    Public Function AddCustomerInformationExtended(customerExtended As CustomerInformationExtended) As Long Implements ICustomerService.AddCustomerInformationExtended
        Return CustomerService.AddCustomerInformationExtended(customerExtended)
    End Function

    Public Function CheckForUniqueCustomerName(entityID As Long, customerName As String) As Integer Implements ICustomerService.CheckForUniqueCustomerName
        Return CustomerService.CheckForUniqueCustomerName(entityID, customerName)
    End Function

    Public Function UpdateCustomerInformationExtended(customerExtended As CustomerInformationExtended) As Integer Implements ICustomerService.UpdateCustomerInformationExtended

        Dim extCustomerInformationExternalEntity As ExtLinkCustomerInformationExternalEntity = Nothing
        ' The link must be built before EntityID is overwritten below. CInt narrows the Long, so
        ' an EntityID outside the Integer range throws OverflowException before any update
        ' happens.
        If customerExtended.TenantID > 0 Then
            extCustomerInformationExternalEntity = New ExtLinkCustomerInformationExternalEntity() With {
                .ExternalEntityID = CInt(customerExtended.EntityID),
                .CustomerInformationID = customerExtended.CustomerInformationID}
            ' This changes the caller's object, which still holds Long.MinValue after the method
            ' returns.
            customerExtended.EntityID = Long.MinValue
        End If

        ' The update runs first, so the link is saved only if it returns without throwing.
        Dim result As Integer = CustomerService.UpdateCustomerInformationExtended(customerExtended)

        ' This repeats the earlier test so that the link object is non-Nothing here, provided the
        ' update leaves TenantID unchanged.
        If customerExtended.TenantID > 0 Then
            _extLinkCustomerInformationExternalEntityService.Save(extCustomerInformationExternalEntity)
        End If

        ' Only the update's result is returned, and the outcome of Save is not reflected in it.
        Return result
    End Function

    Public Function GetCustomerExtendedByCustomerID(customerInformationID As Long) As CustomerInformationExtendedList Implements ICustomerService.GetCustomerExtendedByCustomerID
        Return CustomerService.GetCustomerExtendedByCustomerID(customerInformationID)
    End Function

    Public ReadOnly Property AutoCustomerName As String Implements ICustomerService.AutoCustomerName
        Get
            Return "auto-added by loyalty service"
        End Get
    End Property

End Class
