' Brand data is read and written through shared functions that each forward one call to a
' BrandData query, and an instance wrapper implements IBrandService by delegating to them. Every
' shared function sets a default result, runs the data call inside Try, and hands any exception to
' the "Service Policy" exception policy. When that policy does not ask for a rethrow, the caller
' gets the default, so -1 or Nothing can also mean a failure that was absorbed. Optional
' transactions are passed through to the data layer as given.
Imports Brinofen.Data
Imports Brinofen.BusinessObjects
Imports System.Data.SqlClient
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling
Imports Brinofen.Services.Interfaces

Public Class BrandService
#Region ""
    ''' <summary>
    ''' brandID is ByRef and passed straight on, so a value the data call assigns through a ByRef
    ''' parameter reaches the caller.
    ''' </summary>
    Public Shared Function InsertBrand(ByVal brand As String, ByRef brandID As Integer, Optional ByVal transaction As SqlTransaction = Nothing) As Integer
        ' -1 is returned only when the data call throws and the policy absorbs the exception.
        Dim ID = -1
        Try
            ID = Brinofen.Data.BrandData.qryMMSBrand_InsertBrand(brand, brandID, transaction)
        Catch ex As Exception
            ' HandleException returns True when the policy wants the exception rethrown, and a
            ' bare Throw keeps the original stack trace.
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return ID
    End Function

    Public Shared Function DeleteBrand(ByVal brandID As Integer, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Integer
        Dim ID = -1
        Try
            ' The trailing 0 and False are fixed arguments sent on every delete.
            ID = Brinofen.Data.BrandData.qryMMSBrand_DeleteBrand(brandID, transaction, 0, False)
        Catch ex As Exception
            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") = True Then Throw
        End Try
        Return ID
    End Function

    Public Shared Function UpdateBrand(ByVal brandID As Integer, ByVal brand As String, Optional ByVal transaction As SqlTransaction = Nothing) As Integer
        Dim ID = -1
        Try
            ID = Brinofen.Data.BrandData.qryMMSBrand_UpdateBrand(brandID, brand, transaction, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return ID
    End Function

    Public Shared Function GetByBrand(ByVal brand As String, Optional ByVal transaction As SqlTransaction = Nothing) As Brinofen.BusinessObjects.Brand
        Dim mmsBrand As Brinofen.BusinessObjects.Brand = Nothing
        Try
            ' Using disposes the reader even when reading throws, before the Catch runs.
            Using dr As IDataReader = Data.BrandData.qryMMSBrand_GetByBrand_Reader(brand, transaction)
                ' Only the first row is read, and no row leaves the result Nothing.
                If dr.Read Then
                    mmsBrand = New Brinofen.BusinessObjects.Brand(dr, True)
                End If
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return mmsBrand
    End Function

    Public Shared Function GetAllBrandIDsByEntityID(ByVal entityID As Long) As Integer()
        ' Nothing is returned only on an absorbed failure, because a successful read with no rows
        ' gives an empty array.
        Dim returnValue As Integer() = Nothing
        Try
            Dim brandIDs As New List(Of Integer)
            ' No transaction is passed, so this read runs outside any caller's transaction.
            Using dr As IDataReader = Data.BrandData.qryMMSBrand_GetAllBrandIDsByEntityID_Reader(entityID, Nothing)
                Do While dr.Read
                    brandIDs.Add(dr.GetInt32(0))
                Loop
            End Using
            ' For rows holding 3 and 7 in the first column, the result is {3, 7}.
            returnValue = brandIDs.ToArray()
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return returnValue
    End Function

    Public Shared Function InsertEntityBrand(ByVal entityID As Long, ByVal brandIDs As List(Of Integer), Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Integer
        Dim ID = -1
        Try
            ' The brand ID list is converted by SplitIds with a comma separator before it reaches
            ' the entity-brand insert.
            ID = Brinofen.Data.BrandData.qryMMSEntityBrand_Insert(entityID, MMS.Utilities.General.SplitIds(brandIDs, ","), transaction, 0, False)
        Catch ex As Exception
            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") = True Then Throw
        End Try
        Return (ID)
    End Function

    Public Shared Function GetSeasonByBrand(ByVal BrandID As Integer) As BusinessObjects.ReferenceDataList
        'Returns Season by BrandID
        Dim referenceDataList As BusinessObjects.ReferenceDataList = Nothing
        Try

            ' As with the entity lookup, this read never joins a caller's transaction.
            Using dr As IDataReader = Data.BrandData.qryMMSBrand_GetSeason_Reader(BrandID, Nothing)
                ' The list is built from the open reader, so it must finish reading before Using
                ' disposes it.
                referenceDataList = New BusinessObjects.ReferenceDataList(dr)

            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return referenceDataList
    End Function
#End Region
End Class

''' <summary>
''' Each member forwards to the shared BrandService function with the same arguments, so the
''' exception policy behaviour is the same through the interface.
''' </summary>
Public Class BrandServiceWrapper
    Implements IBrandService

    Public Function InsertBrand(ByVal brand As String, ByRef brandId As Integer, Optional ByVal transaction As SqlTransaction = Nothing) As Integer Implements IBrandService.InsertBrand
        Return BrandService.InsertBrand(brand, brandId, transaction)
    End Function

    Public Function DeleteBrand(ByVal brandId As Integer, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Integer Implements IBrandService.DeleteBrand
        Return BrandService.DeleteBrand(brandId, transaction)
    End Function

    Public Function UpdateBrand(ByVal brandId As Integer, ByVal brand As String, Optional ByVal transaction As SqlTransaction = Nothing) As Integer Implements IBrandService.UpdateBrand
        Return BrandService.UpdateBrand(brandId, brand, transaction)
    End Function

    Public Function GetByBrand(ByVal brand As String, Optional ByVal transaction As SqlTransaction = Nothing) As BusinessObjects.Brand Implements IBrandService.GetByBrand
        Return BrandService.GetByBrand(brand, transaction)
    End Function

    ''' <summary>
    ''' The plural interface name still takes one entity ID.
    ''' </summary>
    Public Function GetAllBrandIdsByEntityIds(ByVal entityId As Long) As Integer() Implements IBrandService.GetAllBrandIdsByEntityIds
        Return BrandService.GetAllBrandIDsByEntityID(entityId)
    End Function

    Public Function InsertEntityBrand(ByVal entityId As Long, ByVal brandIds As IList(Of Integer), Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Integer Implements IBrandService.InsertEntityBrand
        ' ToList copies the IList into the List the shared function requires, and a Nothing list
        ' throws here, before the exception policy is reached.
        Return BrandService.InsertEntityBrand(entityId, brandIds.ToList(), transaction)
    End Function

    Public Function GetSeasonByBrand(ByVal brandId As Integer) As BusinessObjects.ReferenceDataList Implements IBrandService.GetSeasonByBrand
        Return BrandService.GetSeasonByBrand(brandId)
    End Function
End Class
