Namespace Global.Brinofen.BusinessObjects

    Public Class ScheduledOrderTrackerList
        Inherits ScheduledOrderTrackerCollection

        ''' <summary>The trackers by order cutoff, earliest first, then by store.</summary>
        Public Function SortedList() As ScheduledOrderTrackerList
            Dim result As New ScheduledOrderTrackerList
            result.AddRange(Me.OrderBy(Function(x) x.OrderCutoffMinutes).ThenBy(Function(x) x.EntityID))
            Return result
        End Function

    End Class

End Namespace
