Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' One run of a workflow task: its task and schedule, its status row and parent status row, who
    ''' acted and when, and any override recorded.
    ''' </summary>
    Public Class WorkflowTaskInstance

        Public Property InstanceID As Long
        Public Property scheduleID As Long
        Public Property WorkFlowStatusID As Long
        Public Property TaskID As Long
        Public Property isHolder As Boolean
        ''' <summary>
        ''' HolderStartTime and HolderEndTime are full DateTime values, unlike the text StartTime
        ''' and EndTime of the WorkflowTask definition.
        ''' </summary>
        Public Property HolderStartTime As DateTime
        Public Property HolderEndTime As DateTime
        Public Property WorkFlowStatusParentID As Long
        Public Property TaskDescription As String
        Public Property EntityID As Long
        Public Property ActionItemID As Long
        Public Property StatusID As Long
        Public Property Override As String
        Public Property OverrideReason As String
        Public Property OverrideUserID As Long
        Public Property UserID As Long
        Public Property ActionDate As DateTime
        Public Property StartTime As DateTime
        Public Property EndTime As DateTime
        Public Property ConfirmComplete As Boolean

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads the current row without calling Read; WorkflowTaskInstanceList moves the reader
        ''' for it. Every column passes Nothing as the default, which means 0 for the Long IDs,
        ''' False for the Boolean flags and DateTime.MinValue for the dates, while the strings stay
        ''' Nothing; wherever that default is used, a caller sees an ID of 0 or a MinValue date.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            InstanceID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "InstanceID", Nothing)
            scheduleID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "scheduleID", Nothing)
            ' WorkFlowStatusID is also the column WorkFlowPendingTask passes as its default when
            ' it reads TaskStatusID from a row.
            WorkFlowStatusID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "WorkFlowStatusID", Nothing)
            TaskID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "TaskID", Nothing)
            isHolder = MxDataUtility.TryGetValueFromReader(Of Boolean)(reader, "isHolder", Nothing)
            HolderStartTime = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "HolderStartTime", Nothing)
            HolderEndTime = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "HolderEndTime", Nothing)
            WorkFlowStatusParentID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "WorkFlowStatusParentID", Nothing)
            TaskDescription = MxDataUtility.TryGetValueFromReader(Of String)(reader, "TaskDescription", Nothing)
            EntityID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "EntityID", Nothing)
            ActionItemID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "ActionItemID", Nothing)
            ' StatusID is a Long here, while WorkFlowErrorException carries its StatusID as an
            ' Integer.
            StatusID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "StatusID", Nothing)
            Override = MxDataUtility.TryGetValueFromReader(Of String)(reader, "Override", Nothing)
            OverrideReason = MxDataUtility.TryGetValueFromReader(Of String)(reader, "OverrideReason", Nothing)
            OverrideUserID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "OverrideUserID", Nothing)
            UserID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "UserID", Nothing)
            ActionDate = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "ActionDate", Nothing)
            StartTime = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "StartTime", Nothing)
            EndTime = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "EndTime", Nothing)
            ConfirmComplete = MxDataUtility.TryGetValueFromReader(Of Boolean)(reader, "ConfirmComplete", Nothing)
        End Sub

    End Class

End Namespace
