' Wraps three LibraryGroupData queries as shared functions: an orderability check, a fetch of one
' row by id, and an insert. Each query runs in a Try whose exceptions go to the "Service Policy"
' exception policy and are rethrown only when that policy says so. If it does not, the function
' falls through with its default result.
Option Explicit On 

Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling
Imports Brinofen.Data
Imports Brinofen.Services.Interfaces


Public Class LibraryGroupService

    Public Shared Function CheckOrderable(ByVal LibraryGroupID As Integer) As DataSet
        ' Stays Nothing if the query throws and the policy swallows the error, so the caller then
        ' gets Nothing.
        Dim ds As DataSet = Nothing

        Try
            ds = LibraryGroupData.qryRENVATECLibraryGroup_CheckOrderable(LibraryGroupID, "tbEntityLocation", Nothing, Nothing, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        ' Passes the whole DataSet back only when ServicesUtility judges it valid.
        If ServicesUtility.DataSetValid(ds) Then
            Return ds
        End If

        Return Nothing
    End Function

    ''' <summary>
    ''' Fetches a DataRow for the given id for the table0 entity
    ''' </summary>
    ''' <param name="id">The Id for the table0 entity to fetch and return as a DataRow</param>
    ''' <returns>DataRow or Nothing</returns>
    Public Shared Function GetByID(ByVal id As Long) As System.Data.DataRow

        Dim ds As DataSet = Nothing

        Try
            ds = LibraryGroupData.qryRENVATECLibraryGroup_GetByLibraryGroupID(id, "table0", Nothing, Nothing, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        If ServicesUtility.DataSetHasRows(ds) Then
            ' Only the first row of the first table is returned.
            Return ds.Tables(0).Rows(0)
        End If    

        Return Nothing
    End Function

    ''' <summary>
    ''' Inserts a new record into the LibraryGroup table
    ''' </summary>
    Public Shared Function Insert(libraryGroup As String, parent As Int64, libraryLevel As Integer, sortOrder As Integer, languageID As Int64, shoppingCart As Boolean) As Integer

        ' Stays -1 when the insert throws and the policy does not rethrow.
        Dim sqlInsert As Integer = -1

        Try
            sqlInsert = LibraryGroupData.qryRENVATECLibraryGroup_Insert(libraryGroup, parent, libraryLevel, sortOrder, languageID, shoppingCart, Nothing, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return sqlInsert
    End Function

End Class
