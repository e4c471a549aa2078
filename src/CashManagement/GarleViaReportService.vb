' Builds three head-office reports from MDX queries and turns each returned row into a typed
' report line. All three methods follow the same steps: convert a comma-separated list of entity
' IDs into an MDX set of member references, run the matching query in MdxData.GarleViaReportData,
' and map the rows of its first table. An empty result still gives a list with one
' default-constructed line. An exception that the "Service Policy" handles gives whatever list was
' built before the failure, which is usually empty.
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling
Imports Brinofen.BusinessObjects.CashManagement
Imports RENVATEC.Utilities

Namespace CashManagement
    Public Class GarleViaReportService

        Public Shared Function GetCashVariance(ByVal fiscalYear As String, _
                                               ByVal periodNo As String, _
                                               ByVal multipleEntityIds As String) As List(Of CashVarianceReportLine)
            Dim lines As New List(Of CashVarianceReportLine)

            Dim multipleEntityIdsString As String = Nothing

            ' Worked example: "12,34" becomes "[Entities].[Entity by
            ' Territory].[Entity].&[12],[Entities].[Entity by Territory].[Entity].&[34]". Each "]"
            ' inside the IDs is doubled so it cannot close a member key early. A Nothing argument
            ' is treated as empty and gives "&[]". Spaces are not trimmed, so "12, 34" produces
            ' the key "&[ 34]".
            multipleEntityIdsString = "[Entities].[Entity by Territory].[Entity].&[" & If(multipleEntityIds, "").Replace("]", "]]")
            ' Each comma closes the current key and opens the next member reference, so the prefix
            ' is written once for each ID.
            multipleEntityIdsString = multipleEntityIdsString.Replace(",", "],[Entities].[Entity by Territory].[Entity].&[")
            ' Closes the final key; without it the last member reference would be left open.
            multipleEntityIdsString &= "]"

            Try
                ' The query's DataSet must contain at least one table; a missing Tables(0) raises
                ' an exception that goes through the policy below.
                Dim resultSet As DataSet = MdxData.GarleViaReportData.HO_CashVariance(fiscalYear, periodNo, multipleEntityIdsString)
                If resultSet.Tables(0).Rows.Count = 0 Then
                    ' Zero rows still give one line built with the parameterless constructor, so
                    ' callers never receive an empty list from a successful query.
                    lines.Add(New CashVarianceReportLine())
                Else
                    For Each row As DataRow In resultSet.Tables(0).Rows
                        lines.Add(New CashVarianceReportLine(row))
                    Next
                End If
            Catch ex As Exception
                ' If the policy swallows the exception, lines is returned as it stands, which is
                ' partly filled if a row constructor failed partway through the loop.
                If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                    Throw
                End If
            End Try

            Return lines
        End Function

        Public Shared Function GetWeeklyBankingMonitor(ByVal fiscalYear As String, _
                                               ByVal periodNo As String, _
                                               ByVal multipleEntityIds As String) As List(Of WeeklyBankingMonitorReportLine)
            Dim lines As New List(Of WeeklyBankingMonitorReportLine)

            Dim multipleEntityIdsString As String = Nothing

            ' Builds the same MDX member set as in GetCashVariance, so the same escaping, Nothing
            ' and whitespace rules apply.
            multipleEntityIdsString = "[Entities].[Entity by Territory].[Entity].&[" & If(multipleEntityIds, "").Replace("]", "]]")
            multipleEntityIdsString = multipleEntityIdsString.Replace(",", "],[Entities].[Entity by Territory].[Entity].&[")
            multipleEntityIdsString &= "]"

            Try
                Dim resultSet As DataSet = MdxData.GarleViaReportData.HO_WeeklyBankingMonitor(fiscalYear, periodNo, multipleEntityIdsString)
                If resultSet.Tables(0).Rows.Count = 0 Then
                    ' As with cash variance, an empty result is shown as a single blank line.
                    lines.Add(New WeeklyBankingMonitorReportLine())
                Else
                    For Each row As DataRow In resultSet.Tables(0).Rows
                        lines.Add(New WeeklyBankingMonitorReportLine(row))
                    Next
                End If
            Catch ex As Exception
                If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                    Throw
                End If
            End Try

            Return lines
        End Function

        Public Shared Function GetStatistics(ByVal fiscalYear As String, _
                                               ByVal periodNo As String, _
                                               ByVal multipleEntityIds As String) As List(Of StatisticsReportLine)
            Dim lines As New List(Of StatisticsReportLine)

            Dim multipleEntityIdsString As String = Nothing

            ' Builds the same MDX member set as the other two reports.
            multipleEntityIdsString = "[Entities].[Entity by Territory].[Entity].&[" & If(multipleEntityIds, "").Replace("]", "]]")
            multipleEntityIdsString = multipleEntityIdsString.Replace(",", "],[Entities].[Entity by Territory].[Entity].&[")
            multipleEntityIdsString &= "]"

            Try
                Dim resultSet As DataSet = MdxData.GarleViaReportData.HO_Statistics(fiscalYear, periodNo, multipleEntityIdsString)
                If resultSet.Tables(0).Rows.Count = 0 Then
                    lines.Add(New StatisticsReportLine())
                Else
                    For Each row As DataRow In resultSet.Tables(0).Rows
                        lines.Add(New StatisticsReportLine(row))
                    Next
                End If
            Catch ex As Exception
                If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                    Throw
                End If
            End Try

            Return lines
        End Function

    End Class
End Namespace
