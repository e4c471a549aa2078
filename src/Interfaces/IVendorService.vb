Namespace Interfaces
    Public Interface IVendorService
        ''' <summary>
        ''' The optional transaction lets this read join the caller's open SqlTransaction.
        ''' </summary>
        Function GetVendorByVendorID(vendorID As Int64, Optional transaction As SqlClient.SqlTransaction = Nothing) As BusinessObjects.Vendor
        ''' <summary>
        ''' Returns an IList, so one vendor number can yield several vendors, while the code and
        ''' customer-code lookups each return one Vendor.
        ''' </summary>
        Function GetByVendorNumber(vendorNumber As String) As System.Collections.Generic.IList(Of BusinessObjects.Vendor)
        Function GetByTheirCustomerCode(theirCustomerCode As String) As BusinessObjects.Vendor
        Function GetVendorByVendorCode(vendorCode As String) As BusinessObjects.Vendor
        Function ListByEntityId(entityId As Long) As BusinessObjects.VendorList
    End Interface
End Namespace
