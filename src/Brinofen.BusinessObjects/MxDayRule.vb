Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Holds one day-rule row for an entity. The DataRow and IDataReader constructors read the same
    ''' fifteen columns, and none of the constructors sets IsNew, so it stays False until a caller
    ''' assigns it.
    ''' </summary>
    Public Class MxDayRule

        ''' <summary>
        ''' Also the type of MxDayShiftMarker.DayType, so a rule and a marker use the same values 0
        ''' and 1 for the kind of day.
        ''' </summary>
        Public Enum DayType
            BusinessDay = 0
            NonBusinessDay = 1
        End Enum

        ''' <summary>
        ''' Stored as an integer in the Type column and cast back to this enum by the row and reader
        ''' constructors.
        ''' </summary>
        Public Enum RuleType
            AutoDay = 0
            Daily = 1
            NoAutoDay = 2
        End Enum

        Public Enum CalendarDayRuleType
            BusinessDayMoveMarkerToCalendarDay = 0
            CalendarDayDeterminedByEndTime = 1
            CalendarDayDeterminedByEndTimeMinusAHalfDayLimitedTo12 = 2
            CalendarDayDeterminedByPosCalendarDayValue = 3
            CalendarDayDeterminedByStartTime = 4
            CalendarDayDeterminedByStartTimePlusAHalfDayLimitedTo12 = 5
            Midnight = 6
        End Enum

        Public Enum ContinuousType
            NotContinuous = 0
            ''' <summary>
            ''' True is in brackets because it is a Visual Basic keyword; the member's value is 1.
            ''' </summary>
            [True] = 1
        End Enum

        Public Property MXDayRuleID As Long
        Public Property EntityID As Long
        Public Property Type As RuleType
        Public Property StartTime As DateTime
        Public Property EndTime As DateTime
        Public Property Continuous As ContinuousType
        Public Property DaysInAdvance As Integer
        Public Property CalendarDayRule As CalendarDayRuleType
        Public Property ShiftNames As String
        Public Property MaxShiftsPerDay As Integer
        Public Property PopulateMissingMarkers As Boolean
        Public Property PriorDaysToFix As Integer
        Public Property CalendarDayOffset As Integer
        ''' <summary>
        ''' A Byte like MxDayShiftMarker.MarkerType, so it can hold any MxMarkerType value (0 to 5)
        ''' without conversion.
        ''' </summary>
        Public Property MarkerType As Byte
        Public Property MarkerOffset As Integer
        Public Property IsNew As Boolean

        Public Sub New()
        End Sub

        ''' <summary>The settings in the order the rule is saved in (days in advance, then shifts per day, then the calendar day rule...).</summary>
        Public Sub New(ByVal mXDayRuleID As Long, ByVal entityID As Long, ByVal ruleType As RuleType, ByVal startTime As DateTime, ByVal endTime As DateTime, ByVal continuous As ContinuousType, ByVal daysInAdvance As Integer, ByVal maxShiftsPerDay As Integer, ByVal calendarDayRule As CalendarDayRuleType, ByVal shiftNames As String, ByVal markerType As Byte, ByVal populateMissingMarkers As Boolean, ByVal priorDaysToFix As Integer, ByVal calendarDayOffset As Integer)
            ' MarkerOffset has no parameter here and keeps 0, and IsNew stays False; each of the
            ' other fourteen properties is assigned from its argument.
            Me.MXDayRuleID = mXDayRuleID
            Me.EntityID = entityID
            Me.Type = ruleType
            Me.StartTime = startTime
            Me.EndTime = endTime
            Me.Continuous = continuous
            Me.DaysInAdvance = daysInAdvance
            Me.CalendarDayRule = calendarDayRule
            Me.ShiftNames = shiftNames
            Me.MaxShiftsPerDay = maxShiftsPerDay
            Me.PopulateMissingMarkers = populateMissingMarkers
            Me.PriorDaysToFix = priorDaysToFix
            Me.CalendarDayOffset = calendarDayOffset
            Me.MarkerType = markerType
        End Sub

        Public Sub New(ByVal row As DataRow)
            ' Each value is looked up by its column name and requested in the property's own type;
            ' the enum columns are read as Integer and then cast.
            MXDayRuleID = MxDataUtility.TryGetValueFromRow(Of Long)(row, "MXDayRuleID", Nothing)
            EntityID = MxDataUtility.TryGetValueFromRow(Of Long)(row, "EntityID", Nothing)
            ' CType does not check the integer against the enum, so a stored 7 becomes RuleType 7,
            ' which matches none of AutoDay, Daily or NoAutoDay and would fall through any Select
            ' Case on those names.
            Type = CType(MxDataUtility.TryGetValueFromRow(Of Integer)(row, "Type", Nothing), RuleType)
            StartTime = MxDataUtility.TryGetValueFromRow(Of DateTime)(row, "StartTime", Nothing)
            EndTime = MxDataUtility.TryGetValueFromRow(Of DateTime)(row, "EndTime", Nothing)
            Continuous = CType(MxDataUtility.TryGetValueFromRow(Of Integer)(row, "Continuous", Nothing), ContinuousType)
            DaysInAdvance = MxDataUtility.TryGetValueFromRow(Of Integer)(row, "DaysInAdvance", Nothing)
            ' The same unchecked cast applies here: CalendarDayRuleType names 0 to 6, and any
            ' other stored integer is kept as an unnamed value.
            CalendarDayRule = CType(MxDataUtility.TryGetValueFromRow(Of Integer)(row, "CalendarDayRule", Nothing), CalendarDayRuleType)
            ShiftNames = MxDataUtility.TryGetValueFromRow(Of String)(row, "ShiftNames", Nothing)
            MaxShiftsPerDay = MxDataUtility.TryGetValueFromRow(Of Integer)(row, "MaxShiftsPerDay", Nothing)
            PopulateMissingMarkers = MxDataUtility.TryGetValueFromRow(Of Boolean)(row, "PopulateMissingMarkers", Nothing)
            PriorDaysToFix = MxDataUtility.TryGetValueFromRow(Of Integer)(row, "PriorDaysToFix", Nothing)
            CalendarDayOffset = MxDataUtility.TryGetValueFromRow(Of Integer)(row, "CalendarDayOffset", Nothing)
            MarkerType = MxDataUtility.TryGetValueFromRow(Of Byte)(row, "MarkerType", Nothing)
            MarkerOffset = MxDataUtility.TryGetValueFromRow(Of Integer)(row, "MarkerOffset", Nothing)
        End Sub

        ''' <summary>
        ''' Reads only the reader's current row, with the same column names as the DataRow
        ''' constructor, so a new column has to be added to both. Callers such as MxDayRuleList call
        ''' Read first.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader)
            MXDayRuleID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "MXDayRuleID", Nothing)
            EntityID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "EntityID", Nothing)
            Type = CType(MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "Type", Nothing), RuleType)
            StartTime = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "StartTime", Nothing)
            EndTime = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "EndTime", Nothing)
            Continuous = CType(MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "Continuous", Nothing), ContinuousType)
            DaysInAdvance = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "DaysInAdvance", Nothing)
            CalendarDayRule = CType(MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "CalendarDayRule", Nothing), CalendarDayRuleType)
            ShiftNames = MxDataUtility.TryGetValueFromReader(Of String)(reader, "ShiftNames", Nothing)
            MaxShiftsPerDay = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "MaxShiftsPerDay", Nothing)
            PopulateMissingMarkers = MxDataUtility.TryGetValueFromReader(Of Boolean)(reader, "PopulateMissingMarkers", Nothing)
            PriorDaysToFix = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "PriorDaysToFix", Nothing)
            CalendarDayOffset = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "CalendarDayOffset", Nothing)
            MarkerType = MxDataUtility.TryGetValueFromReader(Of Byte)(reader, "MarkerType", Nothing)
            MarkerOffset = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "MarkerOffset", Nothing)
        End Sub

    End Class

End Namespace
