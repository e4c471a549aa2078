Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Holds one rostered shift row (its ids and its rostered start and end) and collects such rows
    ''' from a data reader. ScheduleInfoCollection advances the reader, and each ScheduleInfo reads
    ''' the columns of the row the reader is then on.
    ''' </summary>
    Public Class ScheduleInfo

        Public Property AttendShiftID As Long
        Public Property EntityID As Long
        Public Property EmployeeID As Long
        Public Property JobID As Long
        Public Property RostStartTime As DateTime
        Public Property RostEndTime As DateTime

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            AttendShiftID = ReadField(reader, "AttendShiftID")
            EntityID = ReadField(reader, "EntityID")
            EmployeeID = ReadField(reader, "EmployeeID")
            JobID = ReadField(reader, "JobID")
            RostStartTime = ReadField(reader, "RostStartTime")
            RostEndTime = ReadField(reader, "RostEndTime")
        End Sub

    End Class

    Public Class ScheduleInfoCollection
        Inherits List(Of ScheduleInfo)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads until Read returns False, so an empty result gives an empty collection and the
        ''' reader ends past its last row. A row already read before the call is not added.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            While reader.Read()
                Add(New ScheduleInfo(reader, includeLinkedObjectData))
            End While
        End Sub

    End Class

End Namespace
