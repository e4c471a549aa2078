Imports System.Data.SqlClient
Imports Brinofen.Common.Interfaces.Model
Imports Brinofen.Common.Contracts

Namespace Global.Brinofen.Data

    Partial Public Class TablePurgeInfoRepository
        Implements ITablePurgeInfoRepository

        Public Function GetAnnualItems() As IList(Of TablePurgeInfo) Implements ITablePurgeInfoRepository.GetAnnualItems
            Using reader As IDataReader = DataUtility.ExecuteReader("TablePurgeInfo_GetAnnualItems", New SqlParameter() {})
                Return RepositoryMapper.ReadList(Of List(Of TablePurgeInfo))(reader)
            End Using
        End Function
    End Class

End Namespace
