Namespace Global.Brinofen.BusinessObjects

    Public Class MonitoredQueueList
        Inherits List(Of MonitoredQueue)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' A Nothing DataSet, or one with no tables, gives an empty list; otherwise only the first
        ''' table's rows are read.
        ''' </summary>
        Public Sub New(ByVal data As DataSet)
            If data Is Nothing OrElse data.Tables.Count = 0 Then Return
            For Each row As DataRow In data.Tables(0).Rows
                Add(New MonitoredQueue(row))
            Next
        End Sub

    End Class

End Namespace
