' Reads and inserts item mappings for one source system and import entity pairing through the data
' layer. Failures are passed to the "Service Policy" exception policy, which decides whether they
' are rethrown. If it swallows a failure, the read returns Nothing and the insert returns -1. A
' successful insert clears the cached item mappings.
Imports Brinofen.BusinessObjects
Imports System.Data
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling

''' <summary>
''' Summary of ImportMapSourceItemService.
''' </summary>
Public Class ImportMapSourceItemService

    ''' <summary>
    ''' Returns a list of item mappings
    ''' </summary>
    Public Shared Function GetBySourceIDImportEntityID(importMapSourceID As Long, importEntityID As Long) As Brinofen.BusinessObjects.CustomIDMappedImportMapSourceItemList
        Dim oItemMappedList As Brinofen.BusinessObjects.CustomIDMappedImportMapSourceItemList = Nothing

        Try
            ' The reader is disposed when the Using block ends, after the list has been built from
            ' it.
            Using oDataReader As IDataReader = Brinofen.Data.ImportMapSourceData.qryRENVATECImportMapSourceItem_Get_Reader(importMapSourceID, importEntityID, Nothing)
                oItemMappedList = New Brinofen.BusinessObjects.CustomIDMappedImportMapSourceItemList(oDataReader, True)
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        Return oItemMappedList
    End Function

    ''' <summary>
    ''' Inserts an item mapping.
    ''' </summary>
    ''' <param name="importMapSourceItem">An importMapSourceItem object to be inserted.</param>
    Public Shared Function Insert(ByVal importMapSourceItem As Brinofen.BusinessObjects.CustomIDMappedImportMapSourceItem) As Integer
        ' -1 signals a handled failure to the caller.
        Dim intReturn As Integer = -1
        Try
            With importMapSourceItem
                intReturn = Brinofen.Data.ImportMapSourceData.qryRENVATECImportMapSourceItem_Insert(.ImportMapSourceID, .ImportEntityID, .SourceItemID, .ItemID, Nothing, 0, False)

                ' This is reached only when the insert did not throw, so a failed insert leaves
                ' the cache as it was.
                ServiceCache.RemoveCustomIDMappedImportItemMappings("")
            End With
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return intReturn
    End Function

End Class
