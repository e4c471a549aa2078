Imports Brinofen.BusinessObjects
Imports System.Data.SqlClient

Namespace Interfaces
    Public Interface IBrandService
        ''' <summary>
        ''' brandId is passed ByRef, so the implementation can write an ID back to the caller as
        ''' well as returning an Integer.
        ''' </summary>
        Function InsertBrand(brand As String, ByRef brandId As Integer, Optional transaction As SqlTransaction = Nothing) As Integer
        ''' <summary>
        ''' Insert, delete, update and lookup by name accept an optional SqlTransaction; the entity
        ''' and season members do not.
        ''' </summary>
        Function DeleteBrand(brandId As Integer, Optional transaction As SqlClient.SqlTransaction = Nothing) As Integer
        Function UpdateBrand(brandId As Integer, brand As String, Optional transaction As SqlTransaction = Nothing) As Integer
        Function GetByBrand(brand As String, Optional transaction As SqlTransaction = Nothing) As BusinessObjects.Brand
        Function GetAllBrandIdsByEntityIds(entityId As Long) As Integer()
        ''' <summary>
        ''' Links one store to several brands in one call.
        ''' </summary>
        Function InsertEntityBrand(entityId As Long, brandIds As IList(Of Integer), Optional transaction As SqlClient.SqlTransaction = Nothing) As Integer
        Function GetSeasonByBrand(brandId As Integer) As BusinessObjects.ReferenceDataList
    End Interface
End Namespace
