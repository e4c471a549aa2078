Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.Cash
Imports Brinofen.Common

Namespace Interfaces
    ''' <summary>
    ''' Declares reference-data reads. These are complete lists (brands, absence reasons, petty-cash
    ''' reimbursement subjects and departments), lists filtered by tenant or nationality name,
    ''' single texts for a vendor or order class, and a validity check for a heard-about ID.
    ''' </summary>
    Public Interface IReferenceDataService
        Function GetAllBrands() As ReferenceDataList
        Function GetAbsenceReason() As ReferenceDataList
        Function GetPettyCashReimburseSubject() As BusinessObjects.ReferenceDataList
        Function ListTenantsByName(tenantName As String) As ReferenceDataList
        Function GetVendorName(vendorId As Long) As String
        Function GetOrderClassText(orderClassId As Integer) As String
        Function ListNationalityByName(nationality As String) As ReferenceDataList
        Function IsValidHeardAboutId(heardAboutId As Integer) As Boolean
        Function GetPettyCashReimburseDepartment() As BusinessObjects.ReferenceDataList
    End Interface
End Namespace
