Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Serializable, like its list type, so messages can pass through serializers that require the
    ''' attribute.
    ''' </summary>
    <Serializable()>
    Public Class TaskQueueMessage

        Public Property EventName As String
        Public Property EntityEventTime As DateTime
        Public Property EntityID As Long
        Public Property BusinessDay As DateTime
        Public Property EventID As Long
        ''' <summary>
        ''' VendorID, the three keys and TaskQueueMessageID are nullable. Passing Nothing as their
        ''' fallback therefore stays Nothing, whereas for a plain Long, Nothing would become 0.
        ''' </summary>
        Public Property VendorID As Long?
        ''' <summary>
        ''' Each of the integer, long and string keys is paired with its own type string.
        ''' </summary>
        Public Property IntegerKey As Integer?
        Public Property IntegerKeyType As String
        Public Property LongKey As Long?
        Public Property LongKeyType As String
        Public Property StringKey As String
        Public Property StringKeyType As String
        Public Property TaskQueueMessageID As Long?
        Public Property TaskNameID As Long
        Public Property ExecutionTime As DateTime
        ''' <summary>
        ''' Held as the enum; the reader constructor casts the integer Status column to it.
        ''' </summary>
        Public Property Status As TaskQueueMessageStatus
        Public Property RetryCount As Integer
        Public Property Comment As String
        ''' <summary>
        ''' A plain DateTime, so Nothing assigned to it becomes DateTime.MinValue.
        ''' </summary>
        Public Property CompleteTime As DateTime

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads the current row. For every non-nullable property the Nothing fallback is that
        ''' type's default: 0 for Long and Integer, and DateTime.MinValue for dates.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            EventName = MxDataUtility.TryGetValueFromReader(Of String)(reader, "EventName", Nothing)
            EntityEventTime = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "EntityEventTime", Nothing)
            EntityID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "EntityID", Nothing)
            BusinessDay = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "BusinessDay", Nothing)
            EventID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "EventID", Nothing)
            VendorID = MxDataUtility.TryGetValueFromReader(Of Long?)(reader, "VendorID", Nothing)
            IntegerKey = MxDataUtility.TryGetValueFromReader(Of Integer?)(reader, "IntegerKey", Nothing)
            IntegerKeyType = MxDataUtility.TryGetValueFromReader(Of String)(reader, "IntegerKeyType", Nothing)
            LongKey = MxDataUtility.TryGetValueFromReader(Of Long?)(reader, "LongKey", Nothing)
            LongKeyType = MxDataUtility.TryGetValueFromReader(Of String)(reader, "LongKeyType", Nothing)
            StringKey = MxDataUtility.TryGetValueFromReader(Of String)(reader, "StringKey", Nothing)
            StringKeyType = MxDataUtility.TryGetValueFromReader(Of String)(reader, "StringKeyType", Nothing)
            TaskQueueMessageID = MxDataUtility.TryGetValueFromReader(Of Long?)(reader, "TaskQueueMessageID", Nothing)
            TaskNameID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "TaskNameID", Nothing)
            ExecutionTime = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "ExecutionTime", Nothing)
            ' Reads Status as an Integer and casts it. A fallback of 0 gives Delayed, and because
            ' CType does no range check, a number outside 0 to 3 is kept as an unnamed enum value.
            Status = CType(MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "Status", Nothing), TaskQueueMessageStatus)
            RetryCount = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "RetryCount", Nothing)
            Comment = MxDataUtility.TryGetValueFromReader(Of String)(reader, "Comment", Nothing)
            CompleteTime = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "CompleteTime", Nothing)
        End Sub

    End Class

End Namespace
