Namespace Global.Brinofen.Common.Utils

    ''' <summary>The times of day from Start to End, both included (a daily processing window).</summary>
    Public Class TimeRange

        Public Sub New(ByVal start As TimeSpan, ByVal [end] As TimeSpan)
            Me.Start = start
            Me.End = [end]
        End Sub

        Public ReadOnly Property Start As TimeSpan
        Public ReadOnly Property [End] As TimeSpan

        Public Function IsInRange(ByVal time As TimeSpan) As Boolean
            Return time >= Start AndAlso time <= [End]
        End Function

    End Class

End Namespace
