Namespace Global.Brinofen.External.Services.Interfaces
    Public Interface IExtLinkCustomerInformationExternalEntityService
    End Interface
End Namespace
