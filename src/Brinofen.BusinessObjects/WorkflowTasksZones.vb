Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    Public Class WorkflowTasksZones

        Public Property ZoneID As Long
        Public Property TaskID As Long

        Public Sub New()
        End Sub

        ''' <summary>
        ''' One zone-to-task link read from the current reader row; a Nothing default makes either
        ''' ID 0, and nothing here rejects a 0 pair.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            ZoneID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "ZoneID", Nothing)
            TaskID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "TaskID", Nothing)
        End Sub

    End Class

End Namespace
