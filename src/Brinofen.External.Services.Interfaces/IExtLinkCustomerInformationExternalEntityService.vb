Imports Brinofen.External.BusinessObjects

Namespace Global.Brinofen.External.Services.Interfaces
    Public Interface IExtLinkCustomerInformationExternalEntityService
        ''' <summary>
        ''' Stores the link between the customer information record and the external entity.
        ''' </summary>
        Sub Save(link As ExtLinkCustomerInformationExternalEntity)
    End Interface
End Namespace
