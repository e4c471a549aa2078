Imports Brinofen.BusinessObjects
Imports Brinofen.Data

''' <summary>The days of fiscal periods, and the period of a kind (fiscal week, calendar month) holding a date.</summary>
Public Class PeriodDayService

    Public Enum PeriodType
        Week
        CalendarMonth
    End Enum

    ''' <summary>One row per day of the fiscal period.</summary>
    Public Shared Function ListByYearPeriod(ByVal fiscalYear As String, ByVal periodNo As Integer) As DataSet
        Return PeriodDayData.qryRENVATECPeriodDay_ListByYearPeriod(fiscalYear, periodNo)
    End Function

    ''' <summary>
    ''' Week: the fiscal period (week) holding the date. CalendarMonth: the first to the last day
    ''' of its month, numbered by month within the calendar year.
    ''' </summary>
    Public Shared Function GetMxPeriodForDate(ByVal [date] As Date, ByVal periodType As PeriodType) As MxPeriod
        Select Case periodType
            Case PeriodType.Week
                Return PeriodDetailService.GetPeriodByCalendarDay([date])
            Case PeriodType.CalendarMonth
                Dim first As New Date([date].Year, [date].Month, 1)
                Return New MxPeriod With {.FiscalYear = [date].Year.ToString(), .PeriodNo = [date].Month, .StartDate = first, .EndDate = first.AddMonths(1).AddDays(-1)}
            Case Else
                Throw New NotImplementedException(String.Format("PeriodDayService: GetMxPeriodForDate: Unknown period type: {0}", periodType))
        End Select
    End Function

End Class
