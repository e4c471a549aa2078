Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects.Reporting.Exports
Imports Brinofen.Data.Core.Interfaces.Reporting.Exports

Namespace Global.Brinofen.Data.Core.Reporting.Exports

    Partial Public Class ArtsTransactionSummaryRepository
        Implements IArtsTransactionSummaryRepository

        ''' <summary>
        ''' Reads transaction summaries for an entity into an ArtsTransactionSummaryList using one
        ''' of three selectors: a summary id range within a report group, a single business day, or
        ''' a high watermark bounded by an end date and an xsltManagerId. The watermark read pairs
        ''' with XSLTManagerHighWatermarkRepository.UpdateHighWatermark, which stores a Long
        ''' watermark under the same entityId and xsltManagerId. Each method maps the reader with
        ''' ReadList and disposes it on return.
        ''' </summary>
        Public Function GetControlInfoTransactionByTransactionRange(
            ByVal entityId As Long,
            ByVal reportGroup As String,
            ByVal minTransactionSummaryId As Long,
            ByVal maxTransactionSummaryId As Long) As ArtsTransactionSummaryList Implements IArtsTransactionSummaryRepository.GetControlInfoTransactionByTransactionRange
            ' Both ends of the range are passed unchanged, and nothing here checks that
            ' minTransactionSummaryId is not above maxTransactionSummaryId.
            Using reader As IDataReader = DataUtility.ExecuteReader("ArtsTransactionSummary_GetControlInfoTransactionByTransactionRange", RepositoryMapper.Parameters(
                "entityId,reportGroup,minTransactionSummaryId,maxTransactionSummaryId",
                entityId, reportGroup, minTransactionSummaryId, maxTransactionSummaryId))
                Return RepositoryMapper.ReadList(Of ArtsTransactionSummaryList)(reader)
            End Using
        End Function

        Public Function GetTransactionSummaryByEntityAndDates(ByVal entityId As Long, ByVal businessDay As Date) As ArtsTransactionSummaryList Implements IArtsTransactionSummaryRepository.GetTransactionSummaryByEntityAndDates
            Using reader As IDataReader = DataUtility.ExecuteReader("ArtsTransactionSummary_GetTransactionSummaryByEntityAndDates", RepositoryMapper.Parameters("entityId,businessDay", entityId, businessDay))
                Return RepositoryMapper.ReadList(Of ArtsTransactionSummaryList)(reader)
            End Using
        End Function

        ''' <summary>
        ''' No watermark value is passed in; the command receives only the entity, the end date and
        ''' the xsltManagerId.
        ''' </summary>
        Public Function GetTransactionSummaryByHighwatermark(ByVal entityId As Long, ByVal endDate As Date, ByVal xsltManagerId As Long) As ArtsTransactionSummaryList Implements IArtsTransactionSummaryRepository.GetTransactionSummaryByHighwatermark
            Using reader As IDataReader = DataUtility.ExecuteReader("ArtsTransactionSummary_GetTransactionSummaryByHighwatermark", RepositoryMapper.Parameters("entityId,endDate,xsltManagerId", entityId, endDate, xsltManagerId))
                Return RepositoryMapper.ReadList(Of ArtsTransactionSummaryList)(reader)
            End Using
        End Function
    End Class

End Namespace
