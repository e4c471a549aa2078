Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects
Imports Brinofen.Data.Core.Interfaces.Core

Namespace Global.Brinofen.Data.Core.Core

    Partial Public Class TimeZoneRepository
        Implements ITimeZoneRepository

        ''' <summary>
        ''' Reads the result into a List(Of TimeZone) before the Using block disposes the reader. No
        ''' parameters or transaction are taken.
        ''' </summary>
        Public Function GetTimeZones() As List(Of TimeZone) Implements ITimeZoneRepository.GetTimeZones
            Using reader As IDataReader = DataUtility.ExecuteReader("TimeZone_GetTimeZones", New SqlParameter() {})
                Return RepositoryMapper.ReadList(Of List(Of TimeZone))(reader)
            End Using
        End Function

        ''' <summary>
        ''' Passes the TimeZone to RepositoryMapper.Parameters under the name "foo".
        ''' ExecuteNonQuery's result is discarded, so callers get no count back.
        ''' </summary>
        Public Sub Save(ByVal foo As TimeZone) Implements ITimeZoneRepository.Save
            DataUtility.ExecuteNonQuery("TimeZone_Save", RepositoryMapper.Parameters("foo", foo))
        End Sub
    End Class

End Namespace
