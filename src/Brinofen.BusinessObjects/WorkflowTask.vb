Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' One task definition in a workflow template, with its parent and sequence numbers, its
    ''' completion check and its behaviour flags.
    ''' </summary>
    Public Class WorkflowTask

        Public Property TaskID As Long
        Public Property TemplateID As Long
        Public Property Description As String
        Public Property TaskParentID As Long
        Public Property SequenceNo As Long
        Public Property ActionLink As String
        Public Property ToolTip As String
        Public Property NotCompleteMessage As String
        Public Property ConfirmationQuery As String
        Public Property RepeatEnabled As Boolean
        Public Property RollbackDisabled As Boolean
        Public Property ConfirmComplete As Boolean
        Public Property AllowReadOnlyAccess As Boolean
        Public Property ContextCompleteOverridesConfirmationQuery As Boolean
        Public Property ScheduleID As Long
        Public Property Active As Boolean
        Public Property isHolder As Boolean
        ''' <summary>
        ''' StartTime and EndTime stay as the raw text of their columns here, while
        ''' WorkflowTaskInstance holds its StartTime and EndTime as DateTime.
        ''' </summary>
        Public Property StartTime As String
        Public Property EndTime As String
        Public Property RunOnce As Boolean
        Public Property DisableClickAfterComplete As Boolean
        Public Property NewBrowserWindow As Boolean
        Public Property ReportInDashboard As Boolean
        Public Property AutoRollback As Boolean

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads the reader's current row and never calls Read itself, so the caller must already
        ''' have moved the reader onto a row, as the list classes here do in their While
        ''' reader.Read() loops. Each of the 24 properties is filled with ReadField from the column
        ''' of the same name, so the result set must use these names.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            TaskID = ReadField(reader, "TaskID")
            TemplateID = ReadField(reader, "TemplateID")
            Description = ReadField(reader, "Description")
            TaskParentID = ReadField(reader, "TaskParentID")
            SequenceNo = ReadField(reader, "SequenceNo")
            ActionLink = ReadField(reader, "ActionLink")
            ToolTip = ReadField(reader, "ToolTip")
            NotCompleteMessage = ReadField(reader, "NotCompleteMessage")
            ' ConfirmationQuery is the same column that WorkFlowPendingTask reads for its pending
            ' check.
            ConfirmationQuery = ReadField(reader, "ConfirmationQuery")
            RepeatEnabled = ReadField(reader, "RepeatEnabled")
            RollbackDisabled = ReadField(reader, "RollbackDisabled")
            ConfirmComplete = ReadField(reader, "ConfirmComplete")
            AllowReadOnlyAccess = ReadField(reader, "AllowReadOnlyAccess")
            ' This flag is read on its own, separately from ConfirmationQuery; no precedence
            ' between the two is applied here.
            ContextCompleteOverridesConfirmationQuery = ReadField(reader, "ContextCompleteOverridesConfirmationQuery")
            ScheduleID = ReadField(reader, "ScheduleID")
            Active = ReadField(reader, "Active")
            isHolder = ReadField(reader, "isHolder")
            StartTime = ReadField(reader, "StartTime")
            EndTime = ReadField(reader, "EndTime")
            RunOnce = ReadField(reader, "RunOnce")
            DisableClickAfterComplete = ReadField(reader, "DisableClickAfterComplete")
            NewBrowserWindow = ReadField(reader, "NewBrowserWindow")
            ReportInDashboard = ReadField(reader, "ReportInDashboard")
            AutoRollback = ReadField(reader, "AutoRollback")
        End Sub

    End Class

End Namespace
