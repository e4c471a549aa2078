Namespace Global.RENVATEC.Utilities

    ''' <summary>A period from Start to End, both included (a pay cycle, a fiscal period, trading open to close).</summary>
    Public Class DateRange

        Public Sub New()
        End Sub

        Public Sub New(ByVal start As DateTime, ByVal [end] As DateTime)
            Me.Start = start
            Me.End = [end]
        End Sub

        Public Property Start As DateTime
        Public Property [End] As DateTime

        ''' <summary>Each calendar day from Start's to End's.</summary>
        Public Function ToDateList() As List(Of DateTime)
            Dim days As New List(Of DateTime)
            Dim day As DateTime = Start.Date
            While day <= [End].Date
                days.Add(day)
                day = day.AddDays(1)
            End While
            Return days
        End Function

    End Class

End Namespace
