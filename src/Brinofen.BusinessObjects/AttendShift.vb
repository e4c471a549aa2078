Namespace Global.Brinofen.BusinessObjects

    ''' <summary>An employee's worked (attended) shift, with its rostered and paid times.</summary>
    <Serializable()>
    Public Class AttendShift

        Public Property AttendShiftID As Long
        Public Property EntityID As Long
        Public Property EmployeeID As Long
        Public Property JobID As Long
        Public Property RostStartTime As Date
        Public Property RostEndTime As Date
        Public Property StartTime As Date
        Public Property EndTime As Date
        Public Property PayStartTime As Date
        Public Property PayEndTime As Date
        Public Property PayRate As Decimal
        Public Property Authorised As Boolean
        Public Property CalculatePayroll As Boolean
        Public Property EditedPunchReasonID As Long
        ''' <summary>
        ''' Each shift starts with its own empty break list; the record constructor does not fill
        ''' it.
        ''' </summary>
        Public Property Breaks As New AttendShiftBreakList
        Public Property Active As Boolean
        Public Property Source As String
        Public Property SourceID As Long
        Public Property IsSalesRelated As Boolean
        Public Property Salary As Boolean
        Public Property LastConfirmed As Date
        Public Property Updated As Date
        Public Property Logged As Date
        Public Property Info As String

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Copies every public property by reflection, Breaks included, so the break list is shared
        ''' with the source rather than copied; the copy compares equal to its source under the =
        ''' operator.
        ''' </summary>
        Public Sub New(ByVal source As AttendShift)
            For Each p In GetType(AttendShift).GetProperties()
                p.SetValue(Me, p.GetValue(source))
            Next
        End Sub

        ''' <summary>
        ''' Reads each stored column by name; Breaks keeps its empty list.
        ''' </summary>
        Public Sub New(ByVal record As IDataRecord, Optional ByVal fullLoad As Boolean = True)
            AttendShiftID = ReadField(record, "AttendShiftID")
            EntityID = ReadField(record, "EntityID")
            EmployeeID = ReadField(record, "EmployeeID")
            JobID = ReadField(record, "JobID")
            RostStartTime = ReadField(record, "RostStartTime")
            RostEndTime = ReadField(record, "RostEndTime")
            StartTime = ReadField(record, "StartTime")
            EndTime = ReadField(record, "EndTime")
            PayStartTime = ReadField(record, "PayStartTime")
            PayEndTime = ReadField(record, "PayEndTime")
            PayRate = ReadField(record, "PayRate")
            Authorised = ReadField(record, "Authorised")
            CalculatePayroll = ReadField(record, "CalculatePayroll")
            EditedPunchReasonID = ReadField(record, "EditedPunchReasonID")
            Active = ReadField(record, "Active")
            Source = ReadField(record, "Source")
            SourceID = ReadField(record, "SourceID")
            IsSalesRelated = ReadField(record, "IsSalesRelated")
            Salary = ReadField(record, "Salary")
            LastConfirmed = ReadField(record, "LastConfirmed")
            Updated = ReadField(record, "Updated")
            Logged = ReadField(record, "Logged")
            Info = ReadField(record, "Info")
        End Sub

        ''' <summary>An active shift worked as an imported labour hours record gives it: clock in to clock out, paid as worked.</summary>
        Public Shared Function FromLabourHoursImport(ByVal record As LabourHoursImport) As AttendShift
            ' The paid span equals the clocked span, and UserID becomes EmployeeID. The shift has
            ' no ID, the rostered times stay Date.MinValue, and PayRate, Authorised and
            ' CalculatePayroll keep their defaults.
            Return New AttendShift With {.EntityID = record.EntityID, .EmployeeID = record.UserID, .JobID = record.JobID,
                                         .StartTime = record.ClockIn, .EndTime = record.ClockOut,
                                         .PayStartTime = record.ClockIn, .PayEndTime = record.ClockOut, .Active = True, .Source = "Import"}
        End Function

        ''' <summary>Orders shifts by entity, then employee, then pay start time.</summary>
        Public Shared Function CompareByEntityIDEmployeeIDPayStartTime(ByVal x As AttendShift, ByVal y As AttendShift) As Integer
            ' Can serve as a Comparison for List.Sort. Example: two shifts of entity 5 and
            ' employee 9 are ordered by pay start, so an 08:00 shift sorts before a 13:00 one.
            Dim result As Integer = x.EntityID.CompareTo(y.EntityID)
            If result = 0 Then result = x.EmployeeID.CompareTo(y.EmployeeID)
            If result = 0 Then result = x.PayStartTime.CompareTo(y.PayStartTime)
            Return result
        End Function

        ''' <summary>Two shifts are equal when every stored value (not the break list) is equal.</summary>
        Public Shared Operator =(ByVal x As AttendShift, ByVal y As AttendShift) As Boolean
            ' Two Nothing operands are equal; if only one is Nothing, they are not.
            If x Is Nothing OrElse y Is Nothing Then Return x Is y
            ' Compares each public property's value with Object.Equals, so any property added
            ' later is included automatically. Breaks is left out, so shifts with different breaks
            ' can compare equal. Equals and GetHashCode are not overridden, so collections and
            ' Object.Equals still compare references.
            Return GetType(AttendShift).GetProperties().Where(Function(p) p.Name <> "Breaks").All(Function(p) Object.Equals(p.GetValue(x), p.GetValue(y)))
        End Operator

        Public Shared Operator <>(ByVal x As AttendShift, ByVal y As AttendShift) As Boolean
            ' Negates the = operator, so the same Nothing rules apply.
            Return Not x = y
        End Operator

    End Class

End Namespace
