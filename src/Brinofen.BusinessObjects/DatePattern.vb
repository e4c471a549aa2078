Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' The days a schedule occurs on. Frequency: 0 once (StartDate), 1 daily, 2 weekly (on DaysOfWeek,
    ''' "#"-joined DayOfWeek numbers), 3 monthly (on MonthDay), 4 yearly (MonthDay of DateMonth); every
    ''' Interval days/weeks/months/years from StartDate, up to EndDate and at most Occurences times when set.
    ''' </summary>
    Public Class DatePattern

        Public Property DatePatternID As Long
        Public Property Frequency As Integer
        Public Property Interval As Integer
        Public Property OffSet As Integer
        Public Property MonthDay As Integer
        Public Property DateMonth As Integer
        Public Property Occurences As Integer
        Public Property StartDate As DateTime
        ''' <summary>
        ''' DateTime.MinValue, the default, means no end date.
        ''' </summary>
        Public Property EndDate As DateTime
        Public Property DaysOfWeek As String

        Public Sub New()
        End Sub

        Public Sub New(ByVal record As IDataRecord, Optional ByVal includeLinkedObjectData As Boolean = False)
            DatePatternID = Read(Of Long)(record, "DatePatternID")
            Frequency = Read(Of Integer)(record, "Frequency")
            Interval = Read(Of Integer)(record, "Interval")
            OffSet = Read(Of Integer)(record, "OffSet")
            MonthDay = Read(Of Integer)(record, "MonthDay")
            DateMonth = Read(Of Integer)(record, "DateMonth")
            Occurences = Read(Of Integer)(record, "Occurences")
            StartDate = Read(Of DateTime)(record, "StartDate")
            EndDate = Read(Of DateTime)(record, "EndDate")
            DaysOfWeek = Read(Of String)(record, "DaysOfWeek")
        End Sub

        ''' <summary>
        ''' Finds the column by name, ignoring case; a missing column or DBNull gives Nothing, that
        ''' is 0, MinValue or a null String; ChangeType throws on a value that cannot become T.
        ''' </summary>
        Private Shared Function Read(Of T)(ByVal record As IDataRecord, ByVal name As String) As T
            For i As Integer = 0 To record.FieldCount - 1
                If String.Equals(record.GetName(i), name, StringComparison.OrdinalIgnoreCase) AndAlso Not record.IsDBNull(i) Then
                    Return CType(Convert.ChangeType(record.GetValue(i), GetType(T)), T)
                End If
            Next
            Return Nothing
        End Function

        ''' <summary>
        ''' Drops times, then rejects days before StartDate, after a set EndDate or off the pattern;
        ''' an Occurences of 0 or less means no limit, otherwise matching days from StartDate on are
        ''' counted one by one.
        ''' </summary>
        Public Function MatchesDate(ByVal day As DateTime) As Boolean
            day = day.Date
            Dim first As DateTime = StartDate.Date
            If day < first OrElse (EndDate > DateTime.MinValue AndAlso day > EndDate.Date) OrElse Not Occurs(day, first) Then Return False
            If Occurences <= 0 Then Return True
            Dim count As Integer = 0
            Dim d As DateTime = first
            While d <= day
                If Occurs(d, first) Then count += 1
                d = d.AddDays(1)
            End While
            ' Daily, Interval 2, start 1 March, Occurences 3: matches fall on 1, 3 and 5 March, so
            ' 7 March makes the count 4 and returns False.
            Return count <= Occurences
        End Function

        Private Function Occurs(ByVal day As DateTime, ByVal first As DateTime) As Boolean
            ' An Interval of 0 or less counts as 1, so Mod never divides by zero.
            Dim every As Integer = Math.Max(1, Interval)
            Dim dayOfMonth As Integer = If(MonthDay > 0, MonthDay, first.Day)
            Select Case Frequency
                Case 1
                    Return (day - first).Days Mod every = 0
                Case 2
                    ' Steps both days back to Sunday and counts whole weeks between them, so weeks
                    ' run Sunday to Saturday.
                    Dim weeks As Integer = (day.AddDays(-day.DayOfWeek) - first.AddDays(-first.DayOfWeek)).Days \ 7
                    If String.IsNullOrEmpty(DaysOfWeek) Then Return weeks Mod every = 0 AndAlso day.DayOfWeek = first.DayOfWeek
                    ' DaysOfWeek holds DayOfWeek numbers, Sunday 0 to Saturday 6; "1#3#5" matches
                    ' Monday, Wednesday and Friday, and a name or a padded number never matches.
                    Return weeks Mod every = 0 AndAlso Array.IndexOf(DaysOfWeek.Split("#"c), CInt(day.DayOfWeek).ToString()) >= 0
                Case 3
                    ' A MonthDay past the month's end is clamped, so 31 falls on 30 April and on
                    ' the last day of February.
                    Dim months As Integer = (day.Year - first.Year) * 12 + day.Month - first.Month
                    Return months Mod every = 0 AndAlso day.Day = Math.Min(dayOfMonth, DateTime.DaysInMonth(day.Year, day.Month))
                Case 4
                    Dim month As Integer = If(DateMonth > 0, DateMonth, first.Month)
                    ' A start on 29 February without MonthDay lands on 28 February in non-leap
                    ' years.
                    Return (day.Year - first.Year) Mod every = 0 AndAlso day.Month = month AndAlso day.Day = Math.Min(dayOfMonth, DateTime.DaysInMonth(day.Year, month))
                Case Else
                    ' Any other Frequency, 0 included, matches StartDate alone.
                    Return day = first
            End Select
        End Function

    End Class

End Namespace
