' Inserts and looks up live sync records by entity, type, header and token, routing each exception
' through the "Service Policy" handler, which either rethrows or lets the method return its
' default.
Imports Brinofen.Data
Imports Brinofen.BusinessObjects
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling

Public Class LiveSyncService

   Public Shared Function Insert(ByVal entityID As Long, ByVal type As String, ByVal headerID As Integer, ByVal syncToken As String) As Boolean

      Dim recordCount As Integer = -1

      Try
         recordCount = LiveSyncData.qryMMSLiveSync_Insert(entityID, type, headerID, syncToken)

      Catch ex As Exception
         If ExceptionPolicy.HandleException(ex, "Service Policy") Then
            Throw
         End If
      End Try

      ' A swallowed exception leaves the -1 sentinel, so it reports False just like zero affected
      ' rows.
      If recordCount <= 0 Then
         Return False
      Else
         Return True
      End If

   End Function

   Public Shared Function CheckExists(ByVal entityID As Long, ByVal type As String, ByVal headerID As Integer, ByVal syncToken As String) As LiveSync
      Dim liveSync As LiveSync = Nothing

      Try
         Using reader = LiveSyncData.qryMMSLiveSync_CheckExists_Reader(entityID, type, headerID, syncToken)
            ' Only the first matching row is read; with no row the result stays Nothing.
            If reader.Read Then
               liveSync = New LiveSync(reader, True)
            End If
         End Using
      Catch ex As Exception
         If ExceptionPolicy.HandleException(ex, "Service Policy") Then
            Throw
         End If
      End Try
      Return liveSync

   End Function


End Class
