Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Carries one schedule's id, its entity and its labour-hour totals, read from the current row
    ''' of a data reader.
    ''' </summary>
    Public Class Schedule

        Public Property ScheduleID As Long
        Public Property EntityID As Long
        Public Property TargetLabourTime As Double
        Public Property TotalManagementHours As Double
        Public Property TotalCrewHours As Double

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads the row the reader is already on, so the caller must have advanced it with Read
        ''' first; ScheduleList does this for each row.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            ScheduleID = ReadField(reader, "ScheduleID")
            EntityID = ReadField(reader, "EntityID")
            TargetLabourTime = ReadField(reader, "TargetLabourTime")
            TotalManagementHours = ReadField(reader, "TotalManagementHours")
            TotalCrewHours = ReadField(reader, "TotalCrewHours")
        End Sub

    End Class

End Namespace
