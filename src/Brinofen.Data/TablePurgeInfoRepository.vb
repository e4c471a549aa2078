Imports System.Data.SqlClient
Imports Brinofen.Common.Contracts
Imports Brinofen.Common.Interfaces.Model

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Unlike the static data classes beside it, this is an instance class implementing
    ''' ITablePurgeInfoRepository, so callers can receive it through that interface.
    ''' </summary>
    Public Class TablePurgeInfoRepository
        Implements ITablePurgeInfoRepository

        ''' <summary>The partitioned tables that the annual maintenance extends and purges.</summary>
        Public Function GetAnnualItems() As IList(Of TablePurgeInfo) Implements ITablePurgeInfoRepository.GetAnnualItems
            ' No transaction is passed, so this read runs on its own, outside any caller's
            ' transaction. The Using block disposes the reader after ReadList has built the
            ' complete list, including when Return leaves the block.
            Using reader As IDataReader = DataUtility.ExecuteReader("TablePurgeInfo_GetAnnualItems", New SqlParameter() {})
                Return RepositoryMapper.ReadList(Of List(Of TablePurgeInfo))(reader)
            End Using
        End Function

    End Class

End Namespace
