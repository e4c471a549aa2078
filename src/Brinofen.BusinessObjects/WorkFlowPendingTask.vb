Namespace Global.Brinofen.BusinessObjects

    ''' <summary>A started workflow task that waits for its confirmation query to report it complete.</summary>
    Public Class WorkFlowPendingTask

        Public Property TaskStatusId As Long
        Public Property Description As String
        Public Property ConfirmationQuery As String

        Public Sub New()
        End Sub

        ''' <summary>A pending-tasks row (TaskStatusID), or a task instance row, whose WorkFlowStatusID it waits on.</summary>
        Public Sub New(ByVal row As DataRow, Optional ByVal includeLinkedObjectData As Boolean = False)
            TaskStatusId = RENVATEC.Utilities.MxDataUtility.TryGetValueFromRow(row, "TaskStatusID", RENVATEC.Utilities.MxDataUtility.TryGetValueFromRow(Of Long)(row, "WorkFlowStatusID"))
            Description = RENVATEC.Utilities.MxDataUtility.TryGetValueFromRow(Of String)(row, "Description")
            ConfirmationQuery = RENVATEC.Utilities.MxDataUtility.TryGetValueFromRow(Of String)(row, "ConfirmationQuery")
        End Sub

    End Class

End Namespace
