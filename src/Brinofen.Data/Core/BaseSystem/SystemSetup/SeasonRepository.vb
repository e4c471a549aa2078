Imports System.Data.SqlClient
Imports Brinofen.Data.Core.BaseSystem.SystemSetup.Interfaces

Namespace Global.Brinofen.Data.Core.BaseSystem.SystemSetup

    Partial Public Class SeasonRepository
        Implements ISeasonRepository

        ''' <summary>
        ''' Passes the whole Season under the name "o", leaving RepositoryMapper.Parameters to
        ''' decide which of its values are sent.
        ''' </summary>
        Public Function Delete(ByVal o As BusinessObjects.Season) As Integer Implements ISeasonRepository.Delete
            Return DataUtility.ExecuteNonQuery("Season_Delete", RepositoryMapper.Parameters("o", o))
        End Function

        ''' <summary>
        ''' Has no filter, so an empty SqlParameter array is sent. ReadList must build the full list
        ''' inside the Using block, because the reader is disposed as soon as the Return value has
        ''' been computed.
        ''' </summary>
        Public Function GetAll() As BusinessObjects.SeasonList Implements ISeasonRepository.GetAll
            Using reader As IDataReader = DataUtility.ExecuteReader("Season_GetAll", New SqlParameter() {})
                Return RepositoryMapper.ReadList(Of BusinessObjects.SeasonList)(reader)
            End Using
        End Function

        Public Function GetById(ByVal seasonID As Integer) As BusinessObjects.Season Implements ISeasonRepository.GetById
            Using reader As IDataReader = DataUtility.ExecuteReader("Season_GetById", RepositoryMapper.Parameters("seasonID", seasonID))
                Return RepositoryMapper.ReadObject(Of BusinessObjects.Season)(reader)
            End Using
        End Function

        ''' <summary>
        ''' Uses the same reader-to-list pattern as GetAll, narrowed by brandId.
        ''' </summary>
        Public Function GetSeasonsForBrandID(ByVal brandId As Integer) As BusinessObjects.SeasonList Implements ISeasonRepository.GetSeasonsForBrandID
            Using reader As IDataReader = DataUtility.ExecuteReader("Season_GetSeasonsForBrandID", RepositoryMapper.Parameters("brandId", brandId))
                Return RepositoryMapper.ReadList(Of BusinessObjects.SeasonList)(reader)
            End Using
        End Function

        ''' <summary>
        ''' Unlike Delete, which returns ExecuteNonQuery's Integer, Save converts a scalar with
        ''' CInt. A Nothing result therefore yields 0, and DBNull throws InvalidCastException.
        ''' </summary>
        Public Function Save(ByVal o As BusinessObjects.Season) As Integer Implements ISeasonRepository.Save
            Return CInt(DataUtility.ExecuteScalar("Season_Save", RepositoryMapper.Parameters("o", o)))
        End Function
    End Class

End Namespace
