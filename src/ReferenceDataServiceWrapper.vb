' Serves reference-data lists and lookups through IReferenceDataService, and StructureMap can plug
' it in under that name. Most members hand straight off to the shared ReferenceDataService. The
' two petty-cash lists give ReferenceDataService.GetReferenceData a private builder function and a
' ReferenceCacheKey, and each builder reads its repository. Tenant and nationality searches filter
' a full list in memory. Repositories and the loyalty service are resolved through IoC only on
' first use.
Imports Brinofen.Services.Interfaces
Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.Cash
Imports Brinofen.Data.Cash.Interfaces
Imports Brinofen.Common
Imports StructureMap

<Pluggable("IReferenceDataService")>
Public Class ReferenceDataServiceWrapper
    Implements IReferenceDataService

    ''' <summary>
    ''' Stays Nothing until the property below is first read, then holds the IoC-resolved repository
    ''' for the rest of this instance's life.
    ''' </summary>
    Private _pettyCashReimburseSubjectRepository As IPettyCashReimburseSubjectRepository
    Private ReadOnly Property PettyCashReimburseSubjectRepository() As IPettyCashReimburseSubjectRepository
        Get
            If _pettyCashReimburseSubjectRepository Is Nothing Then
                _pettyCashReimburseSubjectRepository = IoC.Resolve(Of IPettyCashReimburseSubjectRepository)()
            End If
            Return _pettyCashReimburseSubjectRepository
        End Get
    End Property

    Private _pettyCashReimburseDepartmentRepository As IPettyCashReimburseDepartmentRepository
    Private ReadOnly Property PettyCashReimburseDepartmentRepository() As IPettyCashReimburseDepartmentRepository
        Get
            If _pettyCashReimburseDepartmentRepository Is Nothing Then
                _pettyCashReimburseDepartmentRepository = IoC.Resolve(Of IPettyCashReimburseDepartmentRepository)()
            End If
            Return _pettyCashReimburseDepartmentRepository
        End Get
    End Property

    ''' <summary>
    ''' Uses the same lazy pattern as the repositories, so IoC resolves the loyalty service only if
    ''' ListTenantsByName is called.
    ''' </summary>
    Private _loyaltyService As Loyalty.Interfaces.ILoyaltyService
    Private ReadOnly Property LoyaltyService() As Loyalty.Interfaces.ILoyaltyService
        Get
            If _loyaltyService Is Nothing Then
                _loyaltyService = IoC.Resolve(Of Loyalty.Interfaces.ILoyaltyService)()
            End If

            Return _loyaltyService
        End Get
    End Property


    Public Function GetAllBrands() As ReferenceDataList Implements Interfaces.IReferenceDataService.GetAllBrands
        Return ReferenceDataService.GetAllBrands()
    End Function

    Public Function GetAbsenceReason() As ReferenceDataList Implements Interfaces.IReferenceDataService.GetAbsenceReason
        Return ReferenceDataService.GetAbsenceReason()
    End Function

    Public Function GetPettyCashReimburseSubject() As BusinessObjects.ReferenceDataList Implements Interfaces.IReferenceDataService.GetPettyCashReimburseSubject
        ' Passes the builder as a delegate rather than its result, so GetReferenceData decides
        ' whether to call it; the PettyCashReimburseSubject key tells this list apart from others
        ' held there.
        Return ReferenceDataService.GetReferenceData(AddressOf Me.GetPettyCashReimburseSubjectFunc, ReferenceDataService.ReferenceCacheKey.PettyCashReimburseSubject, False)

    End Function

    Public Function ListTenantsByName(ByVal tenantName As String) As ReferenceDataList Implements Interfaces.IReferenceDataService.ListTenantsByName

        ' look in the loyalty service
        Dim referenceData As New ReferenceDataList
        ' A null or empty name returns every external tenant. Otherwise both sides are lowercased,
        ' so the match ignores case and finds any substring; "mar" matches "Marina Shop". Each
        ' tenant Id is converted to Int64 for the ReferenceData value.
        referenceData.AddRange((From i In LoyaltyService.ListAllExternalTenants Where String.IsNullOrEmpty(tenantName) OrElse i.TenantName.ToLower.Contains(tenantName.ToLower)).Select(Function(i) New ReferenceData(Convert.ToInt64(i.Id), i.TenantName)))

        Return referenceData
    End Function

    Public Function GetVendorName(ByVal vendorId As Long) As String Implements Interfaces.IReferenceDataService.GetVendorName
        Return ReferenceDataService.GetVendorName(vendorId)
    End Function

    Public Function GetOrderClassText(ByVal orderClassId As Integer) As String Implements Interfaces.IReferenceDataService.GetOrderClassText
        Return ReferenceDataService.GetOrderClassText(orderClassId)
    End Function

    Public Function ListNationalityByName(ByVal nationality As String) As ReferenceDataList Implements Interfaces.IReferenceDataService.ListNationalityByName
        Dim referenceData As New ReferenceDataList
        ' Filters the Nationality list the same way as tenant names, where an empty search returns
        ' all. Each item's Value is turned into an Int64 for the new entry.
        referenceData.AddRange((From i In ReferenceDataService.GetReferenceData(AddressOf ReferenceDataService.GetNationalities, ReferenceDataService.ReferenceCacheKey.Nationality, False) Where String.IsNullOrEmpty(nationality) OrElse i.Name.ToLower.Contains(nationality.ToLower)).Select(Function(i) New ReferenceData(Convert.ToInt64(i.Value), i.Name)))
        Return referenceData
    End Function

    Public Function IsValidHeardAboutId(ByVal heardAboutId As Integer) As Boolean Implements Interfaces.IReferenceDataService.IsValidHeardAboutId
        ' An id counts as valid only when it is a key in the dictionary that GetHowHeardAbout
        ' returns.
        Return ReferenceDataService.GetHowHeardAbout.ContainsKey(heardAboutId)
    End Function

    ''' <summary>
    ''' Builds the subject list that GetPettyCashReimburseSubject passes as a delegate. It reads
    ''' every subject from the repository and maps the nullable Id through .Value, so a subject
    ''' without an Id raises InvalidOperationException.
    ''' </summary>
    Private Function GetPettyCashReimburseSubjectFunc() As ReferenceDataList
        Dim referenceData As New ReferenceDataList
        referenceData.AddRange(
            (From i In PettyCashReimburseSubjectRepository.GetAllPettyCashReimburseSubjects()
             Select New ReferenceData(Convert.ToInt64(i.Id.Value), i.Name)))
        Return referenceData
    End Function

    Public Function GetPettyCashReimburseDepartment() As BusinessObjects.ReferenceDataList Implements Interfaces.IReferenceDataService.GetPettyCashReimburseDepartment
        Return ReferenceDataService.GetReferenceData(AddressOf GetPettyCashReimburseDepartmentFunc, ReferenceDataService.ReferenceCacheKey.PettyCashReimburseDepartment, False)

    End Function

    ''' <summary>
    ''' Builds the department list the same way as the subject builder, from every department in its
    ''' repository.
    ''' </summary>
    Private Function GetPettyCashReimburseDepartmentFunc() As ReferenceDataList

        Dim referenceData As New ReferenceDataList
        referenceData.AddRange(
            (From i In PettyCashReimburseDepartmentRepository.GetAllPettyCashReimburseDepartments()
             Select New ReferenceData(Convert.ToInt64(i.Id.Value), i.Name)))
        Return referenceData

    End Function
End Class
