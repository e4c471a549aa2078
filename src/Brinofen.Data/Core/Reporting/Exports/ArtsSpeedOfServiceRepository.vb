Imports System.Data.SqlClient
Imports Brinofen.Data.Core.Interfaces.Reporting.Exports

Namespace Global.Brinofen.Data.Core.Reporting.Exports

    Partial Public Class ArtsSpeedOfServiceRepository
        Implements IArtsSpeedOfServiceRepository

        ''' <summary>
        ''' Loads the speed-of-service rows for one transaction summary into an
        ''' ArtsSpeedOfServiceList. The Using block disposes the reader as soon as ReadList returns,
        ''' so the list must already hold every row when it is handed back.
        ''' </summary>
        Public Function GetSOSByTransactionSummaryID(ByVal transactionSummaryId As Long) As BusinessObjects.Reporting.Exports.ArtsSpeedOfServiceList Implements IArtsSpeedOfServiceRepository.GetSOSByTransactionSummaryID
            Using reader As IDataReader = DataUtility.ExecuteReader("ArtsSpeedOfService_GetSOSByTransactionSummaryID", RepositoryMapper.Parameters("transactionSummaryId", transactionSummaryId))
                Return RepositoryMapper.ReadList(Of BusinessObjects.Reporting.Exports.ArtsSpeedOfServiceList)(reader)
            End Using
        End Function
    End Class

End Namespace
