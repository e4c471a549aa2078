' Reads date-format settings for a user and entity and returns the first row as a
' DateFormatRecord. It returns Nothing when the query yields no rows.
Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects
Imports Brinofen.Data
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling


Public Class RegionalService

    Public Shared Function GetDateFormats(ByVal userId As Long, ByVal entityID As Long) As DateFormatRecord
        Dim dateFormat As DateFormatRecord = Nothing

        Try
            Using reader = LocalisationData.qryMMSRegional_ListDateFormats_Reader(userId, entityID, Nothing)

                If reader.Read() Then
                    dateFormat = New DateFormatRecord(reader, True)
                End If
            End Using
        Catch ex As Exception
            ' Rethrows only when the "Service Policy" handler asks for it. Otherwise the method
            ' returns Nothing, or a record already built.
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return dateFormat
    End Function

End Class
