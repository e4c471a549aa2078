Imports Brinofen.BusinessObjects
Imports System.Data
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling

''' <summary>
''' Summary of ImportMapSourceEntityService.
''' </summary>
Public Class ImportMapSourceEntityService

    ''' <summary>
    ''' Selects a record from the renvatecImportMapSourceEntity table by a composite primary key.
    ''' </summary>
    ''' <returns>An ImportMapSourceEntityList object.</returns>
    Public Shared Function ListBySourceIDImportEntityID(ByVal importMapSourceID As Long, ByVal importEntityID As Long) As Brinofen.BusinessObjects.ImportMapSourceEntityList
        ' Returns Nothing on a swallowed failure. StoreMappings in ImportMapBaseProvider calls
        ' this on a cache miss and caches whatever comes back.
        Dim oImportMapSourceEntityList As Brinofen.BusinessObjects.ImportMapSourceEntityList = Nothing
        Try
            Using oDataReader As IDataReader = Brinofen.Data.ImportMapSourceData.qryRENVATECImportMapSourceEntity_Select_Reader(importMapSourceID, importEntityID, Nothing)
                oImportMapSourceEntityList = New Brinofen.BusinessObjects.ImportMapSourceEntityList(oDataReader)
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return oImportMapSourceEntityList
    End Function

    ''' <summary>
    ''' Inserts a single record into the renvatecImportMapSourceEntity table.
    ''' </summary>
    ''' <param name="importMapSourceEntity">A ImportMapSourceEntity object to be inserted.</param>
    Public Shared Function Insert(ByVal importMapSourceEntity As Brinofen.BusinessObjects.ImportMapSourceEntity) As Integer
        ' Stays -1 only when the call fails and the policy swallows the exception. The item,
        ' item group and item subgroup inserts clear ServiceCache, but this insert, Update and
        ' Delete leave it untouched.
        Dim intReturn As Integer = -1
        Try
            With importMapSourceEntity
                intReturn = Brinofen.Data.ImportMapSourceData.qryRENVATECImportMapSourceEntity_Insert(.ImportMapSourceID, .ImportEntityID, .SourceStoreNumber, .EntityID, Nothing, 0, False)
            End With
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return intReturn
    End Function

    ''' <summary>
    ''' Updates a single record in the renvatecImportMapSourceEntity table.
    ''' </summary>
    ''' <param name="importMapSourceEntity">A ImportMapSourceEntity object to be updated.</param>
    Public Shared Function Update(ByVal importMapSourceEntity As Brinofen.BusinessObjects.ImportMapSourceEntity) As Integer
        Dim intReturn As Integer = -1
        Try
            With importMapSourceEntity
                ' EntityID is the one field sent beyond the three that Delete passes.
                intReturn = Brinofen.Data.ImportMapSourceData.qryRENVATECImportMapSourceEntity_Update(.ImportMapSourceID, .ImportEntityID, .SourceStoreNumber, .EntityID, Nothing, 0, False)
            End With
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return intReturn
    End Function

    ''' <summary>
    ''' Deletes a single record from the renvatecImportMapSourceEntity table by a composite primary key.
    ''' </summary>
    ''' <param name="importMapSourceEntity">A ImportMapSourceEntity object to be deleted.</param>
    ''' <remarks>
    ''' Calling this method on a non-existant ImportMapSourceEntity item does not cause an error.
    ''' An item which exists will be deleted.
    ''' </remarks>
    Public Shared Function Delete(ByVal importMapSourceEntity As Brinofen.BusinessObjects.ImportMapSourceEntity) As Integer
        Dim intReturn As Integer = -1
        Try
            With importMapSourceEntity
                ' Only the three key fields are passed, and EntityID is ignored.
                intReturn = Brinofen.Data.ImportMapSourceData.qryRENVATECImportMapSourceEntity_Delete(.ImportMapSourceID, .ImportEntityID, .SourceStoreNumber, Nothing, 0, False)
            End With
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return intReturn
    End Function


    ''' <summary>
    ''' Check whether a record exists given the set of composite primary keys.
    ''' </summary>
    Public Shared Function CheckExists(ByVal importMapSourceID As Long, ByVal importEntityID As Long, ByVal sourceStoreNumber As String) As Boolean
        Dim Exists As Boolean
        Try
            ' A failure swallowed by the policy also returns False, so False does not prove
            ' the mapping is absent.
            Exists = Brinofen.Data.ImportMapSourceData.qryRENVATECImportMapSourceEntity_CheckExists_Scalar(importMapSourceID, importEntityID, sourceStoreNumber, Nothing)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return Exists
    End Function

End Class
