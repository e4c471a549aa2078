Imports Brinofen.BusinessObjects
Imports Brinofen.Common.Interfaces

Public MustInherit Class LabourImportMapProvider
    Inherits ImportMapBaseProvider

#Region " Constructors "

    ''' <summary>
    ''' Runs on every construction, so cached mappings are dropped and each new provider reloads
    ''' them from the services on first access.
    ''' </summary>
    Public Sub New()

        MyBase.New()

        '' Remove the cache items to ensure the mapping for the source being processed are up to date.
        ServiceCache.RemoveImportEmployeeMappings("")
        ServiceCache.RemoveImportJobTypeMappings("")

    End Sub

#End Region

#Region " Properties "

    ''' <summary>
    ''' A list of Job mapping for a source
    ''' </summary>
    Public ReadOnly Property JobMappings() As ImportMapSourceJobsList
        Get
            ' On a cache miss (Nothing), the job mappings for this source system and import entity
            ' are loaded and cached under the same key extras.
            Dim _jobMap As ImportMapSourceJobsList = ServiceCache.GetImportJobTypeMappings(ImportCacheKeyExtras)
            If _jobMap Is Nothing Then
                _jobMap = ImportMapSourceJobService.ListBySourceIDImportEntityID(MappingDetails.ImportMapSourceSystemID, MappingDetails.ImportEntityID)
                ServiceCache.InsertImportJobTypeMappings(_jobMap, ImportCacheKeyExtras)
            End If

            Return _jobMap
        End Get
    End Property

    ''' <summary>
    ''' A list of employee maps
    ''' </summary>
    Public ReadOnly Property EmployeeMappings() As ImportMapSourceEmployeesList
        Get
            ' Same cache-then-load pattern as JobMappings, for employee mappings.
            Dim _empMap As ImportMapSourceEmployeesList = ServiceCache.GetImportEmployeeMappings(ImportCacheKeyExtras)
            If _empMap Is Nothing Then
                _empMap = ImportMapSourceEmployeeService.ListBySourceIDImportEntityID(MappingDetails.ImportMapSourceSystemID, MappingDetails.ImportEntityID)
                ServiceCache.InsertImportEmployeeMappings(_empMap, ImportCacheKeyExtras)
            End If

            Return _empMap
        End Get
    End Property

#End Region

End Class
