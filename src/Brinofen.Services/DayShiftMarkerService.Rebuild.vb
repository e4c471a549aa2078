Imports Brinofen.BusinessObjects
Imports Brinofen.Common.Constants

Partial Public Class DayShiftMarkerService

    ''' <summary>
    ''' Rebuilds the trading days around startDate and around each day marker up to endDate, then
    ''' the shifts of every day in that span.
    ''' </summary>
    Private Shared Sub RebuildDaysAndDayShifts(ByVal entityId As Long, ByVal startDate As DateTime, ByVal endDate As DateTime, ByVal transaction As SqlClient.SqlTransaction)
        Dim dayRule As MxDayRule = MXDayRulesService.GetRuleByEntityID(entityId, transaction)
        MaintainDays(entityId, startDate, dayRule, MxDayRule.DayType.BusinessDay, transaction)
        Dim markers As MxDayShiftMarkerList = ListdayShiftMarkersByEntityDates(entityId, startDate, endDate, transaction)
        If markers IsNot Nothing Then
            For Each marker In markers.Where(Function(m) m.IsDayMarkerType)
                MaintainDays(entityId, marker.MarkerDateTime, dayRule, marker.DayType, transaction)
            Next
        End If
        Dim days As MxDayList = ListDaysByRange(entityId, startDate, endDate, transaction)
        If days IsNot Nothing Then
            For Each mxDay As MxDay In days
                RebuildDayShiftsForOneDay(mxDay, dayRule, transaction)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Splits the day into shifts at its shift markers (at most MaxShiftsPerDay when set), titled
    ''' from the rule's ShiftNames, and closes cashier shifts still open at the end of a closed day.
    ''' </summary>
    Private Shared Sub RebuildDayShiftsForOneDay(ByVal day As MxDay, ByVal dayRule As MxDayRule, ByVal transaction As SqlClient.SqlTransaction)
        Dim shiftNames() As String = If(dayRule.ShiftNames, String.Empty).Split(","c).Select(Function(n) n.Trim()).Where(Function(n) n <> String.Empty).ToArray()
        Dim markers As MxDayShiftMarkerList = ListdayShiftMarkersByEntityDates(day.EntityID, day.DayOpen, day.DayClose, transaction)
        Dim opens As New List(Of MxDayShiftMarker)
        If markers IsNot Nothing Then
            opens.AddRange(markers.Where(Function(m) m.MarkerType = MxDayShiftMarker.MxMarkerType.ShiftOpenMarker AndAlso m.MarkerDateTime > day.DayOpen AndAlso m.MarkerDateTime < day.DayClose).OrderBy(Function(m) m.MarkerDateTime))
        End If
        If dayRule.MaxShiftsPerDay > 0 AndAlso opens.Count >= dayRule.MaxShiftsPerDay Then opens.RemoveRange(dayRule.MaxShiftsPerDay - 1, opens.Count - dayRule.MaxShiftsPerDay + 1)

        Dim shiftOpen As DateTime = day.DayOpen
        For index As Integer = 0 To opens.Count
            Dim shiftClose As DateTime = If(index < opens.Count, opens(index).MarkerDateTime, day.DayClose)
            Dim markerTitle As String = If(index > 0, opens(index - 1).Description, Nothing)
            InsertDayShift(New MxDayShift With {.MXDayID = day.MXDayID, .ShiftNumber = index + 1, .ShiftOpen = shiftOpen, .ShiftClose = shiftClose,
                                                .Title = GetDayShiftTitle(shiftNames, index, markerTitle)}, transaction)
            shiftOpen = shiftClose
        Next

        If day.DayClose < MxConstants.SQL_MAXDATETIME Then CloseOpenShifts(day, transaction)
    End Sub

End Class
