Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' One break within an attended shift. It holds three pairs of start and end times: actual
    ''' (BreakStartTime and BreakEndTime), paid (BreakPay) and rostered (BreakRost). AttendShiftID
    ''' ties the break to its shift, and AttendShiftList.LinkBreaks matches breaks to shifts on that
    ''' value alone.
    ''' </summary>
    <Serializable()>
    Public Class AttendShiftBreak

        Public Property Active As Boolean
        Public Property AttendShiftBreakID As Long
        Public Property AttendShiftID As Long
        Public Property BreakEndTime As DateTime
        Public Property BreakPayEndTime As DateTime
        Public Property BreakPayStartTime As DateTime
        Public Property BreakRostEndTime As DateTime
        Public Property BreakRostStartTime As DateTime
        Public Property BreakStartTime As DateTime
        Public Property Deduct As Boolean
        Public Property EmployeeID As Long
        Public Property Source As String
        Public Property IsScheduled As Boolean

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Fills every property from one row by column name through ReadField. AttendShiftBreakList
        ''' calls this once for each row its reader returns.
        ''' </summary>
        Public Sub New(ByVal record As IDataRecord, Optional ByVal fullLoad As Boolean = True)
            Active = ReadField(record, "Active")
            AttendShiftBreakID = ReadField(record, "AttendShiftBreakID")
            AttendShiftID = ReadField(record, "AttendShiftID")
            BreakEndTime = ReadField(record, "BreakEndTime")
            BreakPayEndTime = ReadField(record, "BreakPayEndTime")
            BreakPayStartTime = ReadField(record, "BreakPayStartTime")
            BreakRostEndTime = ReadField(record, "BreakRostEndTime")
            BreakRostStartTime = ReadField(record, "BreakRostStartTime")
            BreakStartTime = ReadField(record, "BreakStartTime")
            Deduct = ReadField(record, "Deduct")
            EmployeeID = ReadField(record, "EmployeeID")
            Source = ReadField(record, "Source")
            IsScheduled = ReadField(record, "IsScheduled")
        End Sub
    End Class

End Namespace
