Namespace Global.Brinofen.BusinessObjects

    Public Class XSLTExportTask

        Public Property TaskID As Long
        Public Property TaskName As String
        Public Property ServerDirectory As String
        ''' <summary>The folder on the store's machine that the task's files are sent to.</summary>
        Public Property TargetDirectory As String
        Public Property QueueNumber As Integer
        Public Property DelaySeconds As Integer
        Public Property RetriesCount As Integer
        Public Property RetryIntervalSeconds As Integer

        ''' <summary>
        ''' The full-record form: id, name, description, server directory, then the task's schedule
        ''' and delivery settings in order, which the exports read from the stored task instead.
        ''' </summary>
        Public Sub New(ByVal taskID As Long, ByVal taskName As String, ByVal description As String, ByVal serverDirectory As String, ParamArray ByVal settings() As Object)
            Me.TaskID = taskID
            Me.TaskName = taskName
            Me.ServerDirectory = serverDirectory
        End Sub

        ''' <summary>The queued form: a TaskXSLTExport row.</summary>
        Public Sub New(ByVal reader As IDataReader)
            Me.New(CLng(reader("TaskXSLTExportID")), CStr(reader("TaskName")), Nothing, CStr(reader("ServerDirectory")))
            QueueNumber = CInt(reader("QueueNumber"))
            DelaySeconds = CInt(reader("DelaySeconds"))
            RetriesCount = CInt(reader("RetriesCount"))
            RetryIntervalSeconds = CInt(reader("RetryIntervalSeconds"))
            TargetDirectory = MMS.Utilities.MxDataUtility.TryGetValueFromReader(Of String)(reader, "TargetDirectory", Nothing)
        End Sub

    End Class

End Namespace
