' Fetches stock variance rows for a fiscal year and period, either for every entity or for a
' comma-separated list of entity keys turned into an MDX member set. Each row of the first
' returned table becomes a report line. The "Service Policy" decides whether an error is rethrown.
Imports Brinofen.BusinessObjects.Inventory
Imports Brinofen.MdxData
Imports System.Exception
Imports System.Runtime.InteropServices.ComTypes
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling


Namespace Inventory
    Public Class GarleViaReportService
        Public Shared Function GetStockVariance(ByVal fiscalYear As String, _
                                                ByVal periodNo As String, _
                                                ByVal multipleEntityIds As String) As List(Of StockVarianceReportLine)
            Dim StockVarianceList As List(Of StockVarianceReportLine) = New List(Of StockVarianceReportLine)

            Try
                Dim sv As System.Data.DataSet

                ' Only the exact string "All" selects the all-entities query; any other value,
                ' including an empty one, is treated as a key list.
                If multipleEntityIds = "All" Then
                    sv = GarleViaReportData.HO_StockVarianceAllEntities(fiscalYear, periodNo)
                Else
                    Dim entities As String = Nothing
                    ' For "12,34" the result is [Entities].[Entity by
                    ' Territory].[Entity].&[12],[Entities].[Entity by Territory].[Entity].&[34];
                    ' any "]" inside a key is doubled first.
                    entities = "[Entities].[Entity by Territory].[Entity].&[" & Replace(multipleEntityIds, "]", "]]")

                    entities = entities.Replace(",", "],[Entities].[Entity by Territory].[Entity].&[")

                    entities = entities & "]"

                    sv = GarleViaReportData.HO_StockVarianceForSelectedEntities(fiscalYear, periodNo, entities)
                End If

                ' With no rows the list still gets one blank line, so an empty returned list means
                ' an error was swallowed.
                If sv.Tables(0).Rows.Count = 0 Then
                    StockVarianceList.Add(New StockVarianceReportLine)
                Else
                    For Each row As DataRow In sv.Tables(0).Rows
                        StockVarianceList.Add(New StockVarianceReportLine(row))
                    Next
                End If
            Catch ex As System.Exception
                If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                    Throw
                End If
            End Try

            Return StockVarianceList

        End Function
    End Class
End Namespace
