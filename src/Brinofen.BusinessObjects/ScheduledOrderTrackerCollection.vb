Namespace Global.Brinofen.BusinessObjects

    ''' <summary>A scheduled order of a store and vendor for the day: its action item instance and the order cutoff.</summary>
    Public Class ScheduledOrderTracker

        Public Enum ScheduledOrderTrackingStatus
            Created = 0
        End Enum

        Public Property EntityID As Long
        Public Property VendorID As Long
        Public Property OrderCutoffMinutes As Short = Short.MinValue
        Public Property OrderItemInstance As ActionItemInstance
        Public Property Status As ScheduledOrderTrackingStatus

    End Class

    Public Class ScheduledOrderTrackerCollection
        Inherits List(Of ScheduledOrderTracker)

    End Class

End Namespace
