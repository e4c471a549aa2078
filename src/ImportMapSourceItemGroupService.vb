' Reads and inserts item group mappings for one source system and import entity pairing. Errors go
' to the "Service Policy" exception policy, and the methods rethrow only when it asks them to;
' otherwise they return Nothing or -1. Insert clears the cached item group mappings so later
' readers do not get stale data.
Imports Brinofen.BusinessObjects
Imports System.Data
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling


''' <summary>
''' Summary of ImportMapSourceItemGroupService.
''' </summary>
Public Class ImportMapSourceItemGroupService

    ''' <summary>
    ''' Returns a list of item group mappings
    ''' </summary>
    Public Shared Function GetBySourceIDImportEntityID(importMapSourceID As Long, importEntityID As Long) As Brinofen.BusinessObjects.CustomIDMappedImportMapSourceItemGroupList
        Dim oItemGroupMappedList As Brinofen.BusinessObjects.CustomIDMappedImportMapSourceItemGroupList = Nothing

        Try
            ' The Using block disposes the reader once the list's constructor has consumed it.
            Using oDataReader As IDataReader = Brinofen.Data.ImportMapSourceData.qryRENVATECImportMapSourceItemGroup_Get_Reader(importMapSourceID, importEntityID, Nothing)
                oItemGroupMappedList = New Brinofen.BusinessObjects.CustomIDMappedImportMapSourceItemGroupList(oDataReader, True)
            End Using
        Catch ex As Exception
            ' When the policy does not rethrow, the method returns Nothing.
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        Return oItemGroupMappedList
    End Function

    ''' <summary>
    ''' Inserts an item group mapping.
    ''' </summary>
    ''' <param name="importMapSourceItemGroup">An importMapSourceItemGroup object to be inserted.</param>
    Public Shared Function Insert(ByVal importMapSourceItemGroup As Brinofen.BusinessObjects.CustomIDMappedImportMapSourceItemGroup) As Integer
        ' Stays -1 if the insert throws and the policy swallows the error.
        Dim intReturn As Integer = -1
        Try
            With importMapSourceItemGroup
                intReturn = Brinofen.Data.ImportMapSourceData.qryRENVATECImportMapSourceItemGroup_Insert(.ImportMapSourceID, .ImportEntityID, .SourceItemGroupID, .ItemGroupID, Nothing, 0, False)
                'invalidate cache
                ServiceCache.RemoveCustomIDMappedImportItemGroupMappings("")
            End With
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return intReturn
    End Function
End Class
