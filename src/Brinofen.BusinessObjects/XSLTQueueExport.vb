Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' One queued export request: its export task (TaskXSLTExportID) and entity, its business day
    ''' and optional end date, its key values, and its status and retry count.
    ''' </summary>
    <Serializable()>
    Public Class XSLTQueueExport

        Public Property EntityID As Long
        Public Property TimeToExport As DateTime?
        Public Property XSLTQueueExportID As Long?
        Public Property TaskXSLTExportID As Long
        Public Property EventID As Short
        Public Property BusinessDay As Date
        Public Property EndDate As Date?
        Public Property IntegerKey As Integer
        Public Property LongKey As Long
        Public Property StringKey As String
        Public Property VendorID As Long
        Public Property Status As TaskQueueMessageStatus
        Public Property RetryCount As Integer
        Public Property Comment As String

        Public Sub New()
        End Sub

        ''' <summary>
        ''' The Long? and Date? properties take Nothing as their default, so they can stay null; the
        ''' plain Long, Integer and Short ones take 0, and a null there can't be told apart from a
        ''' stored zero.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader)
            XSLTQueueExportID = MxDataUtility.TryGetValueFromReader(Of Long?)(reader, "XSLTQueueExportID", Nothing)
            TaskXSLTExportID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "TaskXSLTExportID", 0)
            EventID = MxDataUtility.TryGetValueFromReader(Of Short)(reader, "EventID", 0)
            EntityID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "EntityID", 0)
            ' BusinessDay is a plain Date, so its Nothing default becomes Date.MinValue rather
            ' than null.
            BusinessDay = MxDataUtility.TryGetValueFromReader(Of Date)(reader, "BusinessDay", Nothing)
            EndDate = MxDataUtility.TryGetValueFromReader(Of Date?)(reader, "EndDate", Nothing)
            IntegerKey = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "IntegerKey", 0)
            LongKey = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "LongKey", 0)
            StringKey = MxDataUtility.TryGetValueFromReader(Of String)(reader, "StringKey", Nothing)
            VendorID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "VendorID", 0)
            TimeToExport = MxDataUtility.TryGetValueFromReader(Of Date?)(reader, "TimeToExport", Nothing)
            ' CType converts the integer without checking that it names a defined
            ' TaskQueueMessageStatus member, so a stored 99 gives a Status of 99.
            Status = CType(MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "Status", 0), TaskQueueMessageStatus)
            RetryCount = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "RetryCount", 0)
            Comment = MxDataUtility.TryGetValueFromReader(Of String)(reader, "Comment", Nothing)
        End Sub

    End Class

End Namespace
