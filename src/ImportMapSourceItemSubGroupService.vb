' Reads and inserts item subgroup mappings for one source system and import entity pairing,
' following the same pattern as the item and item group services. The "Service Policy" exception
' policy decides whether an error is rethrown. If it is not, the read gives Nothing and the insert
' gives -1. Cached subgroup mappings are cleared after each successful insert.
Imports Brinofen.BusinessObjects
Imports System.Data
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling


''' <summary>
''' Summary of ImportMapSourceItemSubGroupService.
''' </summary>
Public Class ImportMapSourceItemSubGroupService

    ''' <summary>
    ''' Returns a list of item subgroup mappings
    ''' </summary>
    Public Shared Function GetBySourceIDImportEntityID(importMapSourceID As Long, importEntityID As Long) As Brinofen.BusinessObjects.CustomIDMappedImportMapSourceItemSubGroupList
        Dim oItemGroupMappedList As Brinofen.BusinessObjects.CustomIDMappedImportMapSourceItemSubGroupList = Nothing

        Try
            ' The list is filled from the reader inside the Using block, and the reader is closed
            ' when the block ends.
            Using oDataReader As IDataReader = Brinofen.Data.ImportMapSourceData.qryRENVATECImportMapSourceItemSubGroup_Get_Reader(importMapSourceID, importEntityID, Nothing)
                oItemGroupMappedList = New Brinofen.BusinessObjects.CustomIDMappedImportMapSourceItemSubGroupList(oDataReader, True)
            End Using
        Catch ex As Exception
            ' When the policy swallows an error, oItemGroupMappedList keeps its initial Nothing.
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        Return oItemGroupMappedList
    End Function

    ''' <summary>
    ''' Inserts an item subgroup mapping.
    ''' </summary>
    ''' <param name="importMapSourceItemSubGroup">An importMapSourceItemSubGroup object to be inserted.</param>
    Public Shared Function Insert(ByVal importMapSourceItemSubGroup As Brinofen.BusinessObjects.CustomIDMappedImportMapSourceItemSubGroup) As Integer
        ' This initial -1 is what the caller sees if the insert throws and the error is handled.
        Dim intReturn As Integer = -1
        Try
            With importMapSourceItemSubGroup
                intReturn = Brinofen.Data.ImportMapSourceData.qryRENVATECImportMapSourceItemSubGroup_Insert(.ImportMapSourceID, .ImportEntityID, .SourceItemSubGroupID, .ItemSubGroupID, Nothing, 0, False)

                ' A failed insert throws before this line, so the cache is only cleared once a row
                ' has been written.
                ServiceCache.RemoveCustomIDMappedImportItemSubGroupMappings("")
            End With
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return intReturn
    End Function
End Class
