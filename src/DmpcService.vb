' Loads the DMPC item settings for one entity into a collection built from a data reader. Errors
' go to the "Service Policy" exception handler; if it does not ask for a rethrow, Nothing is
' returned.
Imports System
Imports System.Data

Imports Brinofen.Data
Imports Brinofen.BusinessObjects
Imports Brinofen.Data.Core
Imports RENVATEC.Utilities
Imports Brinofen.Common
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling

Imports System.Data.SqlClient

Public Class DmpcService
    Public Shared Function GetAllItems(ByVal entityId As Long) As DmpcItemCollection
        Dim items As DmpcItemCollection = Nothing
        Try
            ' The Using block closes the reader as soon as the collection is built, so the
            ' collection must take its rows during construction.
            Using rdr As IDataReader = DmpcItemSettingsData.qryRENVATECDmpcItemSettings_List_Reader(entityId, Nothing)
                items = New DmpcItemCollection(rdr)
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return items
    End Function
End Class
