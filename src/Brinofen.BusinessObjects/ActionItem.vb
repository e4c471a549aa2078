Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' A calendar series (order, checklist, report, ...) whose DatePattern says on which days it occurs.
    ''' </summary>
    <Serializable()>
    Public Class ActionItem

        ''' <summary>
        ''' The values skip 1, so a stored type of 1 maps to no named member.
        ''' </summary>
        Public Enum ActionType
            Unknown = 0
            Order = 2
            CheckedList = 3
            ImportMapping = 4
        End Enum

        Public Enum StatusType
            Active = 0
            Deleted = 1
        End Enum

        Public Property ActionItemID As Integer
        Public Property ActionItemIDParent As Integer
        Public Property ActionTypeID As ActionType
        ''' <summary>
        ''' Long.MinValue here, and Integer.MinValue for ZoneID below, is the starting value; the
        ''' record constructor passes the same value to ReadField as its third argument.
        ''' </summary>
        Public Property EntityID As Long = Long.MinValue
        Public Property ZoneID As Integer = Integer.MinValue
        Public Property Title As String
        Public Property Description As String
        Public Property Status As StatusType
        Public Property DatePatternID As Long
        ''' <summary>
        ''' Stays Nothing unless the record carries a Frequency value, and MatchesDate then returns
        ''' False for every day.
        ''' </summary>
        Public Property Pattern As DatePattern
        Public Property IsActive As Boolean
        Public Property InjectWorkFlow As Boolean
        Public Property ReminderInMinutes As Integer
        Public Property DerivedItemOffset As Integer
        Public Property OrderTypeID As Integer
        Public Property VendorID As Long
        Public Property OrderClassID As Integer
        Public Property OrderFrequency As Integer
        Public Property OrderRequiredOffset As Integer
        Public Property OrderPriorDaysToShow As Integer
        Public Property OrderCutoffMinutes As Integer
        Public Property DeliveryAcceptCutOffHours As Integer
        Public Property VendorEntityStandardOrderID As Long
        Public Property AutoSubmit As Boolean
        Public Property CheckedListID As Integer
        Public Property ReportID As Integer
        Public Property ReportTimingID As Integer
        Public Property ForecastAdjustmentTypeID As Integer
        Public Property ForecastAdjustmentTypeAboveStore As Boolean
        Public Property PriceUpdateVendorCode As String
        Public Property PriceUpdateVendorItemCode As String
        Public Property PriceUpdateItemCode As String
        Public Property PriceUpdateZone As String
        Public Property PriceUpdateDescription As String
        Public Property PriceUpdatePrice As Decimal
        Public Property PriceUpdatePurchaseUOM As String
        Public Property PriceUpdateInventoryUOM As String
        Public Property PriceUpdateConversionFactor As Decimal
        Public Property PriceUpdateImportReference As String
        Public Property PriceUpdateEffectiveTo As Nullable(Of Date)
        Public Property WorkRestrictionApplies As Boolean
        Public Property PayAdjustmentApplies As Boolean
        Public Property HolidayType As Integer

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Each property is copied from the column of the same name in one record.
        ''' </summary>
        Public Sub New(ByVal record As IDataRecord)
            ActionItemID = ReadField(record, "ActionItemID")
            ActionItemIDParent = ReadField(record, "ActionItemIDParent")
            ActionTypeID = ReadField(record, "ActionTypeID")
            EntityID = ReadField(record, "EntityID", Long.MinValue)
            ZoneID = ReadField(record, "ZoneID", Integer.MinValue)
            Title = ReadField(record, "Title")
            Description = ReadField(record, "Description")
            Status = ReadField(record, "Status")
            DatePatternID = ReadField(record, "DatePatternID")
            IsActive = ReadField(record, "IsActive")
            InjectWorkFlow = ReadField(record, "InjectWorkFlow")
            ReminderInMinutes = ReadField(record, "ReminderInMinutes")
            DerivedItemOffset = ReadField(record, "DerivedItemOffset")
            OrderTypeID = ReadField(record, "OrderTypeID")
            VendorID = ReadField(record, "VendorID")
            OrderClassID = ReadField(record, "OrderClassID")
            OrderFrequency = ReadField(record, "OrderFrequency")
            OrderRequiredOffset = ReadField(record, "OrderRequiredOffset")
            OrderPriorDaysToShow = ReadField(record, "OrderPriorDaysToShow")
            OrderCutoffMinutes = ReadField(record, "OrderCutoffMinutes")
            DeliveryAcceptCutOffHours = ReadField(record, "DeliveryAcceptCutOffHours")
            VendorEntityStandardOrderID = ReadField(record, "VendorEntityStandardOrderID")
            AutoSubmit = ReadField(record, "AutoSubmit")
            CheckedListID = ReadField(record, "CheckedListID")
            ReportID = ReadField(record, "ReportID")
            ReportTimingID = ReadField(record, "ReportTimingID")
            ForecastAdjustmentTypeID = ReadField(record, "ForecastAdjustmentTypeID")
            ForecastAdjustmentTypeAboveStore = ReadField(record, "ForecastAdjustmentTypeAboveStore")
            PriceUpdateVendorCode = ReadField(record, "PriceUpdateVendorCode")
            PriceUpdateVendorItemCode = ReadField(record, "PriceUpdateVendorItemCode")
            PriceUpdateItemCode = ReadField(record, "PriceUpdateItemCode")
            PriceUpdateZone = ReadField(record, "PriceUpdateZone")
            PriceUpdateDescription = ReadField(record, "PriceUpdateDescription")
            PriceUpdatePrice = ReadField(record, "PriceUpdatePrice")
            PriceUpdatePurchaseUOM = ReadField(record, "PriceUpdatePurchaseUOM")
            PriceUpdateInventoryUOM = ReadField(record, "PriceUpdateInventoryUOM")
            PriceUpdateConversionFactor = ReadField(record, "PriceUpdateConversionFactor")
            PriceUpdateImportReference = ReadField(record, "PriceUpdateImportReference")
            PriceUpdateEffectiveTo = ReadField(record, "PriceUpdateEffectiveTo")
            WorkRestrictionApplies = ReadField(record, "WorkRestrictionApplies")
            PayAdjustmentApplies = ReadField(record, "PayAdjustmentApplies")
            HolidayType = ReadField(record, "HolidayType")
            ' The pattern is read from this same record, so one row carries both the item and its
            ' pattern when Frequency is present.
            If ReadField(record, "Frequency") IsNot Nothing Then Pattern = New DatePattern(record, True)
        End Sub

        ''' <summary>
        ''' True when the pattern has an occurrence on the day. Frequency: 0 once (StartDate),
        ''' 1 daily, 2 weekly (on DaysOfWeek, "#"-joined DayOfWeek numbers), 3 monthly (on MonthDay),
        ''' 4 yearly (MonthDay of DateMonth); every Interval days/weeks/months/years from StartDate,
        ''' up to EndDate and at most Occurences times when those are set.
        ''' </summary>
        Public Function MatchesDate(ByVal day As Date) As Boolean
            If Pattern Is Nothing Then Return False
            ' The time of day is dropped so any time on a day counts as that day; StartDate is
            ' truncated the same way, and EndDate only in the comparison below.
            day = day.Date
            Dim first As Date = Pattern.StartDate.Date
            Dim last As Date = Pattern.EndDate
            ' An EndDate of Date.MinValue means no end. Days outside the window or off the pattern
            ' are rejected here, so the counting loop below only runs for real occurrences.
            If day < first OrElse (last > Date.MinValue AndAlso day > last.Date) OrElse Not Occurs(day, first) Then Return False
            ' Zero or a negative Occurences means no limit on the count.
            If Pattern.Occurences <= 0 Then Return True
            ' Counts occurrences from the start day up to and including the day by testing every
            ' calendar day, so the cost grows with the distance from StartDate. Example: daily,
            ' Interval 2, start 1 Jan, Occurences 3: occurrences fall on 1, 3 and 5 Jan; 5 Jan
            ' counts 3 and matches, 7 Jan counts 4 and does not.
            Dim count As Integer = 0
            Dim d As Date = first
            While d <= day
                If Occurs(d, first) Then count += 1
                d = d.AddDays(1)
            End While
            Return count <= Pattern.Occurences
        End Function

        ''' <summary>
        ''' Tests only whether the day falls on the pattern's rhythm counted from first. The
        ''' start/end window and the occurrence limit are left to MatchesDate, which calls this only
        ''' for days on or after first.
        ''' </summary>
        Private Function Occurs(ByVal day As Date, ByVal first As Date) As Boolean
            ' An Interval of zero or below is treated as 1, so the Mod operations below never
            ' divide by zero.
            Dim interval As Integer = Math.Max(1, CInt(Pattern.Interval))
            ' A MonthDay of 0 or less falls back to the start date's day of month; the monthly and
            ' yearly cases use it.
            Dim monthDay As Integer = If(Pattern.MonthDay > 0, CInt(Pattern.MonthDay), first.Day)
            Select Case CInt(Pattern.Frequency)
                Case 1
                    ' Example: start 1 Jan, interval 3: 4 Jan is 3 days on and 3 Mod 3 = 0, so it
                    ' occurs; 5 Jan does not.
                    Return (day - first).Days Mod interval = 0
                Case 2
                    ' Both dates are moved back to the Sunday of their week (DayOfWeek counts
                    ' Sunday as 0), so weeks counts whole calendar weeks. Example: start Wednesday
                    ' 3 Jan 2024, interval 2, DaysOfWeek "1#3": for Monday 15 Jan the Sundays are
                    ' 31 Dec and 14 Jan, 14 days apart, so weeks is 2 and "1" is listed, and it
                    ' occurs; Monday 8 Jan gives weeks 1 and does not.
                    Dim weeks As Integer = (day.AddDays(-day.DayOfWeek) - first.AddDays(-first.DayOfWeek)).Days \ 7
                    Dim days As String = Pattern.DaysOfWeek
                    ' With no DaysOfWeek, the item recurs only on the start date's weekday.
                    If String.IsNullOrEmpty(days) Then Return weeks Mod interval = 0 AndAlso day.DayOfWeek = first.DayOfWeek
                    ' Entries are compared as text with the weekday number, so they must be bare
                    ' digits 0 to 6 with no spaces.
                    Return weeks Mod interval = 0 AndAlso Array.IndexOf(days.Split("#"c), CInt(day.DayOfWeek).ToString) >= 0
                Case 3
                    ' Calendar-month distance that ignores the day: 31 Jan to 1 Feb counts as 1.
                    Dim months As Integer = (day.Year - first.Year) * 12 + day.Month - first.Month
                    ' A MonthDay past the month's end is clamped to the last day: MonthDay 31
                    ' occurs on 30 April and on 29 February 2024.
                    Return months Mod interval = 0 AndAlso day.Day = Math.Min(monthDay, Date.DaysInMonth(day.Year, day.Month))
                Case 4
                    ' A DateMonth of 0 or less falls back to the start date's month.
                    Dim month As Integer = If(Pattern.DateMonth > 0, CInt(Pattern.DateMonth), first.Month)
                    ' Clamping uses the target month's length in that year, so a 29 February
                    ' yearly item occurs on 28 February in non-leap years.
                    Return (day.Year - first.Year) Mod interval = 0 AndAlso day.Month = month AndAlso
                        day.Day = Math.Min(monthDay, Date.DaysInMonth(day.Year, month))
                Case Else
                    ' Frequency 0, and any value not handled above, means a single occurrence on
                    ' the start date.
                    Return day = first
            End Select
        End Function

    End Class

End Namespace
