' Checks a business calendar record against the highest values already stored, so that new weeks
' can only extend the calendar forward. One service call returns a dictionary of maxima, and each
' key is read only if present. The record's sequence, week period number and start and end dates
' are then compared with those maxima. Every failed check adds an error to ValidationErrors and
' clears the result, and all checks still run, so one record can collect several errors.
Imports Brinofen.BusinessObjects

Public Class BusinessCalendarImportValidator
    Inherits ValidatorBase

    Public Overrides Function Validate(ByVal target As Brinofen.BusinessObjects.IValidatable) As Boolean
        Dim validatedOk As Boolean = True
        Dim tmpImportRecord As BusinessCalendarImport = CType(target, BusinessCalendarImport)

        'Run data exist queries
        Dim results As Dictionary(Of String, Object) = BusinessCalendarService.GetMaximumValues()

        'check the results for validation
        Dim existingSequenceNo As Integer = 0
        ' Zero stands for "no stored value" and skips the check, so a stored maximum of 0 is
        ' treated the same as an empty calendar.
        Dim existingWeekPeriodNo As Integer = 0
        Dim existingFiscalYear As String = Nothing
        ' Nothing for a Date is Date.MinValue, which the date checks below use to mean that no end
        ' date is stored.
        Dim existingWeekEndDate As Date = Nothing
        If results.ContainsKey("SequenceCode") Then
            existingSequenceNo = CInt(results("SequenceCode"))
        End If
        'Check the sequence validation
        If existingSequenceNo <> 0 AndAlso tmpImportRecord.Sequence <= existingSequenceNo Then
            validatedOk = False
            tmpImportRecord.ValidationErrors.Add(New MxEvent(MxEvent.EventType.Error, String.Format("Import Record #{0}: The sequence  code : {1} must be higher than the maximum existing sequence code : {2}", tmpImportRecord.RecordNumber, tmpImportRecord.Sequence, existingSequenceNo)))
        End If

        If results.ContainsKey("FiscalYear") Then
            existingFiscalYear = CStr(results("FiscalYear"))
        End If

        If results.ContainsKey("PeriodNo") Then
            existingWeekPeriodNo = CInt(results("PeriodNo"))
        End If

        'Check the weekperiodno validation
        If existingWeekPeriodNo <> 0 AndAlso tmpImportRecord.FiscalYear = existingFiscalYear AndAlso tmpImportRecord.WeekPeriodNo <= existingWeekPeriodNo Then
            ' The check runs only when the stored maximum belongs to the record's fiscal year, so
            ' numbering can restart in a new year. Example: with a stored maximum of 52 in the
            ' same year, 52 fails and 53 passes, while period 1 in another year passes.
            validatedOk = False
            tmpImportRecord.ValidationErrors.Add(New MxEvent(MxEvent.EventType.Error, String.Format("Import Record #{0}: The week period no : {1} must be higher than the maximum existing week period no : {2}", tmpImportRecord.RecordNumber, tmpImportRecord.WeekPeriodNo, existingWeekPeriodNo)))
        End If

        If results.ContainsKey("PeriodEndDate") Then
            existingWeekEndDate = CDate(results("PeriodEndDate"))
        End If

        'Check the week start date validation
        If existingWeekEndDate <> Date.MinValue AndAlso tmpImportRecord.WeekStartDate <= existingWeekEndDate Then
            ' The comparison is strict, so a week may not start on the stored end date itself; it
            ' must begin after it.
            validatedOk = False
            tmpImportRecord.ValidationErrors.Add(New MxEvent(MxEvent.EventType.Error, String.Format("Import Record #{0}: The week start date : {1} must be higher than the maximum existing week end date : {2}", tmpImportRecord.RecordNumber, tmpImportRecord.WeekStartDate, existingWeekEndDate)))
        End If

        'Check the week end date validation
        If existingWeekEndDate <> Date.MinValue AndAlso tmpImportRecord.WeekEndDate <= existingWeekEndDate Then
            validatedOk = False
            tmpImportRecord.ValidationErrors.Add(New MxEvent(MxEvent.EventType.Error, String.Format("Import Record #{0}: The week end date : {1} must be higher than the maximum existing week end date : {2}", tmpImportRecord.RecordNumber, tmpImportRecord.WeekEndDate, existingWeekEndDate)))
        End If

        Return validatedOk
    End Function

End Class
