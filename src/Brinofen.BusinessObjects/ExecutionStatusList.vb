Namespace Global.Brinofen.BusinessObjects

    Public Class ExecutionStatusList
        Inherits List(Of ExecutionStatus)

        Public Sub New()
        End Sub

        Public Sub New(ByVal status As ExecutionStatus)
            Add(status)
        End Sub

        Public Sub New(ByVal executionCode As ExecutionStatusCode)
            Add(New ExecutionStatus(executionCode, String.Empty))
        End Sub

        ''' <summary>The list handed back when the database work failed and was rolled back.</summary>
        Public Shared Function DatabaseIssue() As ExecutionStatusList
            Return New ExecutionStatusList(ExecutionStatusCode.DatabaseIssue)
        End Function

    End Class

End Namespace
