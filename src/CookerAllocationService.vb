Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling
Imports Brinofen.Data

''' <summary>
''' Thin wrappers over CookerAllocationData, and every call routes exceptions through the
''' "Service Policy" exception handling policy.
''' </summary>
Public Class CookerAllocationService

    ''' <summary>
    ''' Returns DataSet containing list of CookerAllocation TYPE objects:
    ''' CookerAllocationID
    ''' CookerName
    ''' SalesItemID
    ''' Position
    ''' </summary>
    ''' <param name="entityID">Entity to look for in the CookerAllocation table.</param>
    ''' <returns>DataSet</returns>
    Shared Function ListByEntity(ByVal entityID As Int64) As DataSet
        Dim ds As DataSet = Nothing

        Try
            ds = CookerAllocationData.qryMMSCookerAllocation_ListByEntity(entityID)
        Catch ex As Exception
            ' HandleException returns True when the policy asks for a rethrow. Otherwise the
            ' exception is swallowed and Nothing is returned.
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        ' Only a DataSet that DataSetValid accepts reaches callers. Anything else comes back
        ' as Nothing, so callers must check for Nothing.
        Return If(ServicesUtility.DataSetValid(ds), ds, Nothing)
    End Function

    ''' <summary>
    ''' Remove cooker allocation.
    ''' </summary>
    ''' <param name="cookerAllocationID">CookerAllocationID</param>
    Shared Function Delete(ByVal cookerAllocationID As Int64) As Integer
        ' -1 is returned only when the policy swallows an exception. Otherwise the data call's
        ' result is passed through.
        Dim val As Integer = -1

        Try
            val = CookerAllocationData.qryMMSCookerAllocation_Delete(cookerAllocationID)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        Return val
    End Function

    ''' <summary>
    ''' Insert new cooker allocation
    ''' </summary>
    ''' <param name="cookerName">Name of Cooker</param>
    ''' <param name="entityID">Entity of the cooker.</param>
    ''' <param name="position">Position of the cooker.</param>
    ''' <param name="flavour">flavour option for the cooker.</param>
    Shared Function Insert(ByVal cookerName As String, ByVal entityID As Int64, ByVal position As String, ByVal flavour As String) As Integer
        Dim val As Integer = -1

        Try
            val = CookerAllocationData.qryMMSCookerAllocation_Insert(cookerName, entityID, position, flavour)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        Return val
    End Function

    ''' <summary>
    ''' Update cooker allocation.
    ''' </summary>
    ''' <param name="cookerAllocationID">CookerAllocationID</param>
    ''' <param name="cookerName">Name of Cooker</param>
    ''' <param name="flavour">flavour option for the cooker.</param>
    Shared Function Update(ByVal cookerAllocationID As Int64, ByVal position As String, ByVal cookerName As String, ByVal flavour As String) As Integer
        ' Position comes before cookerName here, unlike Insert. Both are strings, so swapped
        ' arguments still compile.
        Dim val As Integer = -1

        Try
            val = CookerAllocationData.qryMMSCookerAllocation_Update(cookerAllocationID, position, cookerName, flavour)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        Return val
    End Function
End Class
