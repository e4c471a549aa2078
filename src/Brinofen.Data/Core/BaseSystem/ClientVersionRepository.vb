Imports System.Data.SqlClient
Imports Brinofen.Data.Core.Interfaces.BaseSystem

Namespace Global.Brinofen.Data.Core.BaseSystem

    Partial Public Class ClientVersionRepository
        Implements IClientVersionRepository

        ''' <summary>
        ''' Return inside the Using block computes ReadObject's result before the reader is
        ''' disposed, so ReadObject must finish reading before it returns. Unlike the shared
        ''' repositories, this method takes no transaction.
        ''' </summary>
        Public Function GetClientVersionByName(ByVal clientName As String) As BusinessObjects.ClientVersion Implements IClientVersionRepository.GetClientVersionByName
            Using reader As IDataReader = DataUtility.ExecuteReader("ClientVersion_GetClientVersionByName", RepositoryMapper.Parameters("clientName", clientName))
                Return RepositoryMapper.ReadObject(Of BusinessObjects.ClientVersion)(reader)
            End Using
        End Function
    End Class

End Namespace
