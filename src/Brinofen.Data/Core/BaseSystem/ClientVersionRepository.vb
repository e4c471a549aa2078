Imports System.Data.SqlClient

Namespace Global.Brinofen.Data.Core.BaseSystem

    Partial Public Class ClientVersionRepository
        Implements Brinofen.Data.Core.Interfaces.BaseSystem.IClientVersionRepository

        Public Function GetClientVersionByName(ByVal clientName As String) As BusinessObjects.ClientVersion Implements Brinofen.Data.Core.Interfaces.BaseSystem.IClientVersionRepository.GetClientVersionByName
            Using reader As IDataReader = DataUtility.ExecuteReader("ClientVersion_GetClientVersionByName", RepositoryMapper.Parameters("clientName", clientName))
                Return RepositoryMapper.ReadObject(Of BusinessObjects.ClientVersion)(reader)
            End Using
        End Function
    End Class

End Namespace
