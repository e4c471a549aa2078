Namespace Global.Brinofen.BusinessObjects

    Public Class MonitoredQueue

        Public Property MachineName As String
        Public Property QueueName As String
        Public Property Timeout As String
        Public Property CounterName As String
        Public Property LogEnabled As String

    End Class

End Namespace
