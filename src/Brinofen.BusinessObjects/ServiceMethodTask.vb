Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Describes a service method task: its delay, method name, queue, task name and retry
    ''' settings. Each value comes from the reader's current row through
    ''' MxDataUtility.TryGetValueFromReader, typed to its property and looked up by a column name
    ''' equal to the property name, so renaming a property needs the matching column name changed
    ''' too.
    ''' </summary>
    Public Class ServiceMethodTask

        Public Property DelaySeconds As Integer
        Public Property ServiceMethod As String
        Public Property NameId As Long
        Public Property QueueNumber As Integer
        Public Property TaskName As String
        Public Property RetriesCount As Integer
        Public Property RetryIntervalSeconds As Integer

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads the row the reader is already on. ServiceMethodTaskList calls it once for each
        ''' successful Read.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            DelaySeconds = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "DelaySeconds", Nothing)
            ServiceMethod = MxDataUtility.TryGetValueFromReader(Of String)(reader, "ServiceMethod", Nothing)
            NameId = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "NameId", Nothing)
            QueueNumber = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "QueueNumber", Nothing)
            TaskName = MxDataUtility.TryGetValueFromReader(Of String)(reader, "TaskName", Nothing)
            RetriesCount = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "RetriesCount", Nothing)
            RetryIntervalSeconds = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "RetryIntervalSeconds", Nothing)
        End Sub

    End Class

End Namespace
