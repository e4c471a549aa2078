Imports System.Web.UI.WebControls

''' <summary>
''' Provides methods for handling dates and time.  The class does not hold any persistent values and could easily be refactored into a Module.  
''' It as a class in order to avoid wide scope name collisions with other Modules.
''' </summary>
Public Class DateTimeService

    ''' <summary>
    ''' Provides a way to get all the days between two dates into a DropDownList
    ''' </summary>
    ''' <param name="startDate"></param>
    ''' <param name="endDate"></param>
    ''' <param name="ddl">The DropDownList that will contain the dates</param>
    ''' <remarks></remarks>
    Public Shared Sub LoadDaysOntoDDL(ByVal startDate As DateTime, ByVal endDate As DateTime, ByVal ddl As DropDownList)
        ' Cleared first so repeated calls replace the list rather than append to it.
        ddl.Items.Clear()

        ' Both ends are included: the 1st to the 3rd of a month gives three items. If endDate
        ' is before startDate, no item is added.
        For i As Integer = 0 To CInt(DateDiff(DateInterval.Day, startDate, endDate))
            Dim newDate As DateTime = DateAdd(DateInterval.Day, CDbl(i), startDate)
            ' The value is the short date in the current culture, so reading it back must
            ' parse with that culture.
            ddl.Items.Add(New ListItem(Format(newDate, "dddd, dd-MMM-yyyy"), newDate.ToShortDateString))
        Next

        ' The last item is endDate, which is today only if the caller passes today. An empty
        ' list sets -1, meaning no selection.
        ddl.SelectedIndex = ddl.Items.Count - 1 ' Select current date

    End Sub

    ''' <summary>
    ''' Given a predefined GUI setting, returns the start time and end time for that setting.
    ''' </summary>
    ''' <param name="myDate">Date used by the calc: the setting is taken from this date, and the year is taken from this date.</param>
    ''' <param name="sDateSetting">The GUI setting. The following values are recognized:
    ''' "Today", "Yesterday", "This Month", "Previous Month", "This Week", "Previous Week"</param>
    ''' <param name="startTime">The resulting start time</param>
    ''' <param name="endTime">The resulting end time</param>
    ''' <remarks></remarks>
    Public Shared Sub GetDateInterval(ByVal myDate As DateTime, ByVal sDateSetting As String, ByRef startTime As DateTime, ByRef endTime As DateTime)
        ' An unrecognised setting leaves startTime and endTime unchanged. Today, Yesterday and
        ' the week cases keep myDate's time of day, while the month cases start and end at
        ' midnight.
        Dim iYear As Integer = myDate.Year
        Dim iMonth As Integer
        Select Case sDateSetting
            Case "Today"
                startTime = myDate
                endTime = myDate

            Case "Yesterday"
                startTime = DateAdd(DateInterval.Day, -1, myDate)
                endTime = DateAdd(DateInterval.Day, -1, myDate)

            Case "This Month"
                iMonth = myDate.Month
                startTime = New DateTime(iYear, iMonth, 1)
                endTime = New DateTime(iYear, iMonth, Date.DaysInMonth(iYear, iMonth))

            Case "Previous Month"
                iMonth = DateAdd(DateInterval.Month, -1, myDate).Month
                ' A month back from January gives 12, so the year must drop by one.
                If iMonth = 12 Then iYear = iYear - 1
                startTime = New DateTime(iYear, iMonth, 1)
                endTime = New DateTime(iYear, iMonth, Date.DaysInMonth(iYear, iMonth))

            Case "This Week"
                ' Weekday with Monday first runs from 1 to 7, so the week is Monday to Sunday.
                ' For a Wednesday (3), the start is 2 days back and the end 4 days ahead.
                startTime = DateAdd(DateInterval.Day, -1 * Weekday(myDate, Microsoft.VisualBasic.FirstDayOfWeek.Monday) + 1, myDate)
                endTime = DateAdd(DateInterval.Day, 7 - Weekday(myDate, Microsoft.VisualBasic.FirstDayOfWeek.Monday), myDate)

            Case "Previous Week"
                ' This is the same week shifted 7 days back: for a Wednesday, from 9 days back
                ' to 3 days back.
                startTime = DateAdd(DateInterval.Day, -1 * Weekday(myDate, Microsoft.VisualBasic.FirstDayOfWeek.Monday) - 7 + 1, myDate)
                endTime = DateAdd(DateInterval.Day, 7 - Weekday(myDate, Microsoft.VisualBasic.FirstDayOfWeek.Monday) - 7, myDate)

        End Select
    End Sub
End Class
