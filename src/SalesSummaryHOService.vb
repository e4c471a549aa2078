' Streams a data-layer reader of head-office sales summaries for the given entities and date range
' into a SalesSummaryHOList.
Imports Brinofen.BusinessObjects
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling

Public Class SalesSummaryHOService
    Public Shared Function List(ByVal listOfEntityId As String, ByVal startDate As Date, ByVal endDate As Date) As SalesSummaryHOList
        Dim cl As SalesSummaryHOList = Nothing
        Try
            Using reader As IDataReader = Brinofen.Data.SalesSummaryData.qryRENVATECSalesSummaryHO_ListByDateRange_Reader(listOfEntityId, startDate, endDate, Nothing)
                cl = New SalesSummaryHOList(reader)
            End Using
        Catch ex As Exception
            ' When the policy does not ask for a rethrow, the error is swallowed and Nothing is
            ' returned instead of a list.
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return cl
    End Function

End Class
