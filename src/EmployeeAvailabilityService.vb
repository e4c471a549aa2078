' Builds, for one entity, a per-employee grid of availability across the days of a fiscal period.
' GetEmployeeAvailabilityList reads the availability rows and loads the period's days. For each
' row it fills AvailabilityDateTime with one entry per period date: a "start - end" time text on
' weekdays the row covers, blank otherwise. ConstructListOfAvailableDays turns a row's start and
' end weekday numbers into the weekdays it covers. AssignValues then copies the first seven dates
' and texts into the fixed Date1–Date7 and AvailableDay1–AvailableDay7 fields, stacking texts from
' consecutive rows of the same employee.
Imports Brinofen.BusinessObjects
Imports Brinofen.Data
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling

Public Class EmployeeAvailabilityService

    Public Shared Function GetEmployeeAvailabilityList(ByVal entityID As Long,
        ByVal FiscalYear As String,
        ByVal PeriodNo As Integer) As EmployeeAvailabilityDatesList

        Dim employeeAvailabilityList As EmployeeAvailabilityDatesList = Nothing
        Dim sAvailabilityStartTime, sAvailabilityEndTime As String

        ' Weekday numbers used by the availability rows run from Sunday 0 to Saturday 6; a key
        ' must equal a period day's DayName text exactly for that day to be marked.
        Dim dictDaysInAWeek = New Dictionary(Of String, Integer)()
        dictDaysInAWeek.Add("Sunday", 0)
        dictDaysInAWeek.Add("Monday", 1)
        dictDaysInAWeek.Add("Tuesday", 2)
        dictDaysInAWeek.Add("Wednesday", 3)
        dictDaysInAWeek.Add("Thursday", 4)
        dictDaysInAWeek.Add("Friday", 5)
        dictDaysInAWeek.Add("Saturday", 6)

        Dim listOfAvailableDays As List(Of Integer)
        Dim EmployeeAvailabilityDates As EmployeeAvailabilityDates
        Dim PeriodDayList As PeriodDayList

        Try
            ' The reader is disposed when the Using block ends, so the list is fully built from it
            ' before the period days are loaded.
            Using dr = EmployeeData.qryRENVATEC_Base_EmployeeAvailabilityReport_List_Reader(entityID, Nothing)
                employeeAvailabilityList = New EmployeeAvailabilityDatesList(dr)
            End Using
            PeriodDayList = New PeriodDayList(PeriodDayService.ListByYearPeriod(FiscalYear, PeriodNo).Tables(0))

            For Each EmployeeAvailabilityDate In employeeAvailabilityList

                EmployeeAvailabilityDates = EmployeeAvailabilityDate

                ' Each row gets a fresh date-to-text map, so nothing carries over between rows at
                ' this stage; rows are merged only later, in AssignValues.
                EmployeeAvailabilityDates.AvailabilityDateTime = New Dictionary(Of DateTime, String)()
                listOfAvailableDays = New List(Of Integer)()
                ConstructListOfAvailableDays(EmployeeAvailabilityDate, listOfAvailableDays)

                Dim kvp As KeyValuePair(Of String, Integer)

                For num = 0 To PeriodDayList.Count - 1

                    ' Every period date gets an entry, blank by default, so each row ends up with
                    ' the same dates in the same order; a date repeated in the period list is
                    ' added only once.
                    If Not EmployeeAvailabilityDates.AvailabilityDateTime.ContainsKey(PeriodDayList(num).DayDate) Then
                        EmployeeAvailabilityDates.AvailabilityDateTime.Add(PeriodDayList(num).DayDate, "")
                    End If

                    For Each kvp In dictDaysInAWeek
                        ' Only the weekday whose name equals this period day's DayName can match,
                        ' so at most one pass of the inner loop writes text for the date.
                        If listOfAvailableDays.Contains(CShort(kvp.Value)) And PeriodDayList(num).DayName = kvp.Key Then
                            Dim parsedDateTime As DateTime = DateTime.MinValue
                            ' Start and end are minutes after midnight, turned into clock text by
                            ' adding them to DateTime.MinValue; for example 540 gives "9:00" and
                            ' 1050 gives "17:30", so the stored text is "9:00 - 17:30".
                            parsedDateTime = parsedDateTime.AddMinutes(EmployeeAvailabilityDates.AvailabilityStartTime)
                            sAvailabilityStartTime = parsedDateTime.ToString("H:mm")

                            parsedDateTime = DateTime.MinValue
                            parsedDateTime = parsedDateTime.AddMinutes(EmployeeAvailabilityDates.AvailabilityEndTime)
                            sAvailabilityEndTime = parsedDateTime.ToString("H:mm")
                            EmployeeAvailabilityDates.AvailabilityDateTime(PeriodDayList(num).DayDate) = sAvailabilityStartTime & " - " & sAvailabilityEndTime
                        End If
                    Next
                Next
                EmployeeAvailabilityDates = Nothing
            Next

            ' Runs only after every row has its map, because it reads each map by position and
            ' compares it with the previous row's map.
            AssignValues(employeeAvailabilityList)

        Catch ex As Exception
            ' When the policy handles the exception without asking for a rethrow, the method
            ' returns whatever list was built so far, which is Nothing if reading the rows failed.
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return employeeAvailabilityList
    End Function

    Private Shared Sub ConstructListOfAvailableDays(ByVal employeeAvailableDays As EmployeeAvailabilityDates, ByVal listOfDays As List(Of Integer))
        With employeeAvailableDays

            ' Equal start and end days mean a single weekday.
            If .AvailabilityStartDay = .AvailabilityEndDay Then
                listOfDays.Add(.AvailabilityStartDay)

            ElseIf .AvailabilityEndDay > .AvailabilityStartDay Then

                ' A forward range includes both ends; start 1 and end 3 give 1, 2, 3.
                For num As Int16 = .AvailabilityStartDay To .AvailabilityEndDay
                    listOfDays.Add(num)
                Next
            ElseIf .AvailabilityStartDay > .AvailabilityEndDay Then
                ' When the start day is later than the end day, the range wraps past Saturday: the
                ' end is raised by 7 and numbers of 7 or more have 7 taken off. For example start
                ' 5 and end 1 loop from 5 to 8 and give 5, 6, 0, 1.
                For num As Int32 = .AvailabilityStartDay To .AvailabilityEndDay + 7
                    If num >= 7 Then
                        listOfDays.Add(num - 7)
                    Else
                        listOfDays.Add(num)
                    End If
                Next
            End If

        End With
    End Sub

    Private Shared Sub AssignValues(ByVal employeeAvailableDatesList As EmployeeAvailabilityDatesList)
        Dim tempAvailabilityDay As New EmployeeAvailabilityDates
        Dim FirstRecordPassed As Boolean = False

        For Each employeeAvailableDate In employeeAvailableDatesList
            With employeeAvailableDate

                ' Positions 0 to 6 are read in the dictionary's enumeration order, so each row's
                ' map needs at least seven dates; only the first seven reach the fixed Date and
                ' AvailableDay fields.
                .Date1 = .AvailabilityDateTime.Keys(0)
                .Date2 = .AvailabilityDateTime.Keys(1)
                .Date3 = .AvailabilityDateTime.Keys(2)
                .Date4 = .AvailabilityDateTime.Keys(3)
                .Date5 = .AvailabilityDateTime.Keys(4)
                .Date6 = .AvailabilityDateTime.Keys(5)
                .Date7 = .AvailabilityDateTime.Keys(6)

                ' The first row has no earlier row to merge with.
                If FirstRecordPassed Then
                    For index = 0 To 6
                        ' tempAvailabilityDay is the previous row after its own merge, so a run of
                        ' rows for one employee builds up text. If row A holds "9:00 - 12:00" and
                        ' the next row B, for the same employee and date, holds "13:00 - 17:00", B
                        ' gets both lines joined by a line break.
                        If tempAvailabilityDay.EmployeeID = .EmployeeID Then
                            If tempAvailabilityDay.AvailabilityDateTime.Keys(index) = .AvailabilityDateTime.Keys(index) Then
                                ' Text is joined only when both rows have text for that date; if
                                ' the current row is blank there, the previous row's text is not
                                ' carried into it.
                                If Not String.IsNullOrEmpty(tempAvailabilityDay.AvailabilityDateTime.Values(index)) AndAlso Not String.IsNullOrEmpty(.AvailabilityDateTime.Values(index)) Then
                                    .AvailabilityDateTime(.AvailabilityDateTime.Keys(index)) = tempAvailabilityDay.AvailabilityDateTime.Values(index) & vbCrLf & .AvailabilityDateTime.Values(index)
                                End If
                            End If
                        End If
                    Next
                End If

                ' Copied after the merge, so the fixed fields show the combined text.
                .AvailableDay1 = .AvailabilityDateTime.Values(0)
                .AvailableDay2 = .AvailabilityDateTime.Values(1)
                .AvailableDay3 = .AvailabilityDateTime.Values(2)
                .AvailableDay4 = .AvailabilityDateTime.Values(3)
                .AvailableDay5 = .AvailabilityDateTime.Values(4)
                .AvailableDay6 = .AvailabilityDateTime.Values(5)
                .AvailableDay7 = .AvailabilityDateTime.Values(6)

            End With
            tempAvailabilityDay = employeeAvailableDate
            FirstRecordPassed = True
        Next
    End Sub

End Class
