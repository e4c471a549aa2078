Namespace Global.Brinofen.BusinessObjects

    Public Class DaySegment

        ''' <summary>
        ''' A DateTime, so it carries a date part along with the time.
        ''' </summary>
        Public Property StartTime As DateTime

    End Class

End Namespace
