' Checks that a store calendar row extends its calendar rather than overlapping it. It compares
' the row with the largest sequence, week number and week end date already stored for that
' calendar. Every check runs even after one fails, so one call adds an error to the record for
' each broken rule and returns False. A missing or default stored value skips its check.
Imports Brinofen.BusinessObjects
Public Class StoreCalendarImportProviderValidator
    Inherits ValidatorBase

    Public Overrides Function Validate(ByVal target As Brinofen.BusinessObjects.IValidatable) As Boolean
        Dim isValid As Boolean = True
        ' Throws InvalidCastException if the target is not a StoreCalendarImport.
        Dim calendarImport As StoreCalendarImport = CType(target, StoreCalendarImport)
        Dim result As Dictionary(Of String, Object)

        'get the maximum values for decision making
        result = CalendarService.CalendarFiscalPeriod_GetMaximumValues(calendarImport.Calendar)

        'check sequence
        Dim existingSequence As Integer = 0
        Dim existingWeekPeriodNo As Integer = 0
        Dim existingYear As String = Nothing
        ' Nothing here is the default Date, so it serves as the marker for no stored end date in
        ' the tests below.
        Dim existingWeekEndDate As Date = Nothing
        If result.ContainsKey("SequenceCode") Then
            existingSequence = CType(result("SequenceCode"), Integer)
        End If
        ' Example: with a stored maximum sequence of 52, a row with 52 fails and 53 passes; with
        ' no stored sequence, any value passes.
        If (existingSequence <> 0 AndAlso calendarImport.Sequence <= existingSequence) Then
            isValid = False
            calendarImport.ValidationErrors.Add(New BusinessObjects.MxEvent(BusinessObjects.MxEvent.EventType.Error, String.Format("Import Record #{0}: The sequence  code : {1} must be higher than the maximum existing sequence code : {2}", calendarImport.RecordNumber, calendarImport.Sequence, existingSequence)))
        End If

        'retrieve the maximum period no and compare with our value
        If result.ContainsKey("FiscalYear") Then
            existingYear = CType(result("FiscalYear"), String)
        End If
        If result.ContainsKey("PeriodNo") Then
            existingWeekPeriodNo = CType(result("PeriodNo"), Integer)
        End If
        ' The week number only has to rise within the same fiscal year. If the stored maximum is
        ' 13 for the row's year, 13 fails, but 1 passes when the row's year differs from the
        ' stored one.
        If (existingWeekPeriodNo <> 0 AndAlso calendarImport.FiscalYear = existingYear AndAlso calendarImport.WeekPeriodNo <= existingWeekPeriodNo) Then
            isValid = False
            calendarImport.ValidationErrors.Add(New BusinessObjects.MxEvent(BusinessObjects.MxEvent.EventType.Error, String.Format("Import Record #{0}: The week period no : {1} must be higher than the maximum existing week period no : {2}", calendarImport.RecordNumber, calendarImport.WeekPeriodNo, existingWeekPeriodNo)))
        End If

        'retrieve the maximum end date and compare with our value
        If result.ContainsKey("PeriodEndDate") Then
            existingWeekEndDate = CType(result("PeriodEndDate"), Date)
        End If
        ' Both the start and the end of the new week must fall after the latest stored week end,
        ' so a week starting on that end date is rejected.
        If (existingWeekEndDate <> Nothing AndAlso calendarImport.WeekStartDate <= existingWeekEndDate) Then
            isValid = False
            calendarImport.ValidationErrors.Add(New BusinessObjects.MxEvent(BusinessObjects.MxEvent.EventType.Error, String.Format("Import Record #{0}: The week start date : {1} must be higher than the maximum existing week end date : {2}", calendarImport.RecordNumber, calendarImport.WeekStartDate, existingWeekEndDate)))
        End If
        If (existingWeekEndDate <> Nothing AndAlso calendarImport.WeekEndDate <= existingWeekEndDate) Then
            isValid = False
            calendarImport.ValidationErrors.Add(New BusinessObjects.MxEvent(BusinessObjects.MxEvent.EventType.Error, String.Format("Import Record #{0}: The week end date : {1} must be higher than the maximum existing week end date : {2}", calendarImport.RecordNumber, calendarImport.WeekEndDate, existingWeekEndDate)))
        End If

        Return isValid
    End Function

End Class
