Namespace Global.Brinofen.Common.Utils

    ''' <summary>The times from Start to End (a trading day's open to close, a check's window).</summary>
    Public Class DateTimeRange

        Public Sub New(ByVal start As DateTime, ByVal [end] As DateTime)
            Me.Start = start
            Me.End = [end]
        End Sub

        Public ReadOnly Property Start As DateTime
        Public ReadOnly Property [End] As DateTime

    End Class

End Namespace
