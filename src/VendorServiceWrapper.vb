''' <summary>
''' This class exists as an implementation of Brinofen.Services.Interfaces.IVendorService
''' so that DI can be used to create these services.  It maps the methods of VendorService
''' directly.  It really should be decomposed into specific business services and probably was
''' in some manner surrounding v22.1
''' </summary>
Public Class VendorServiceWrapper
    Implements Interfaces.IVendorService, Global.Brinofen.Ordering.Services.Interfaces.IVendorService

#Region "  Methods   "

    ''' <summary>
    ''' Each member forwards to the shared VendorService method of the same name, so code that
    ''' receives IVendorService by injection gets the same results. A transaction left as
    ''' Nothing is passed through.
    ''' </summary>
    Public Function GetVendorByVendorID(ByVal vendorID As Int64, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As BusinessObjects.Vendor Implements Interfaces.IVendorService.GetVendorByVendorID
        Return VendorService.GetVendorByVendorID(vendorID, transaction)
    End Function

    Public Function GetByVendorNumber(ByVal vendorNumber As String) As System.Collections.Generic.IList(Of BusinessObjects.Vendor) Implements Interfaces.IVendorService.GetByVendorNumber
        Return VendorService.GetByVendorNumber(vendorNumber)
    End Function

    Public Function GetByTheirCustomerCode(ByVal theirCustomerCode As String) As BusinessObjects.Vendor Implements Interfaces.IVendorService.GetByTheirCustomerCode
        Return VendorService.GetByTheirCustomerCode(theirCustomerCode)
    End Function

    Public Function GetVendorByVendorCode(ByVal vendorCode As String) As BusinessObjects.Vendor Implements Interfaces.IVendorService.GetVendorByVendorCode
        Return VendorService.GetVendorByVendorCode(vendorCode)
    End Function

    Public Function ListByEntityId(ByVal entityId As Long) As BusinessObjects.VendorList Implements Interfaces.IVendorService.ListByEntityId
        ' Unlike the other members, this one reads the store's vendors straight from the
        ' vendor-entity repository and hands the open reader to VendorList.
        Dim reader As IDataReader = Data.Core.Administration.VendorEntityRepository.ListVendorsByEntityId_Reader(entityId)
        Return New BusinessObjects.VendorList(reader)
    End Function

    ''' <summary>Inserts the imported vendor, or updates the one with its code; the cached vendor of that code and the vendor reference list are dropped.</summary>
    Public Sub SaveVendorFromImport(ByVal vendorImport As BusinessObjects.VendorImport) Implements Global.Brinofen.Ordering.Services.Interfaces.IVendorService.SaveVendorFromImport
        With vendorImport
            Data.qryMMSVendor_SaveFromImport(.VendorCode, .VendorName, .PhoneNumber, .FaxNumber, .ContactName, .OrdersEmail, .Relationship, .VendorType, .Rating, .VendorNumber)
        End With
        ServiceCache.RemoveVendor(vendorImport.VendorCode)
        ReferenceDataService.ClearCache(ReferenceDataService.ReferenceCacheKey.Vendor)
    End Sub

#End Region

End Class
