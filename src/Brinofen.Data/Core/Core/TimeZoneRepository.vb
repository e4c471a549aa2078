Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects

Namespace Global.Brinofen.Data.Core.Core

    Partial Public Class TimeZoneRepository
        Implements Brinofen.Data.Core.Interfaces.Core.ITimeZoneRepository

        Public Function GetTimeZones() As List(Of TimeZone) Implements Brinofen.Data.Core.Interfaces.Core.ITimeZoneRepository.GetTimeZones
            Using reader As IDataReader = DataUtility.ExecuteReader("TimeZone_GetTimeZones", New SqlParameter() {})
                Return RepositoryMapper.ReadList(Of List(Of TimeZone))(reader)
            End Using
        End Function

        Public Sub Save(ByVal foo As TimeZone) Implements Brinofen.Data.Core.Interfaces.Core.ITimeZoneRepository.Save
            DataUtility.ExecuteNonQuery("TimeZone_Save", RepositoryMapper.Parameters("foo", foo))
        End Sub
    End Class

End Namespace
