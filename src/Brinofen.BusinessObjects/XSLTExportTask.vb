Namespace Global.Brinofen.BusinessObjects

    Public Class XSLTExportTask

        Public Property TaskID As Long
        Public Property TaskName As String
        Public Property ServerDirectory As String

        ''' <summary>
        ''' The full-record form: id, name, description, server directory, then the task's schedule
        ''' and delivery settings in order, which the exports read from the stored task instead.
        ''' </summary>
        Public Sub New(ByVal taskID As Long, ByVal taskName As String, ByVal description As String, ByVal serverDirectory As String, ParamArray ByVal settings() As Object)
            Me.TaskID = taskID
            Me.TaskName = taskName
            Me.ServerDirectory = serverDirectory
        End Sub

    End Class

End Namespace
