Imports System.Data.SqlClient
Imports Brinofen.External.BusinessObjects
Imports Brinofen.External.Services.Interfaces

Namespace Global.Brinofen.External.Services

    ''' <summary>Links a tenant's customer to the external entity it belongs to.</summary>
    Public Class ExtLinkCustomerInformationExternalEntityService
        Implements IExtLinkCustomerInformationExternalEntityService

        Public Sub Save(ByVal link As ExtLinkCustomerInformationExternalEntity) Implements IExtLinkCustomerInformationExternalEntityService.Save
            ' Sends both ids to the command named ExtLinkCustomerInformationExternalEntity_Save
            ' under the parameter names @externalEntityID and @customerInformationID; a link of
            ' Nothing throws when its properties are read, before any command runs.
            Brinofen.Data.DataUtility.ExecuteNonQuery("ExtLinkCustomerInformationExternalEntity_Save", {
                New SqlParameter("@externalEntityID", link.ExternalEntityID),
                New SqlParameter("@customerInformationID", link.CustomerInformationID)})
        End Sub

    End Class

End Namespace
