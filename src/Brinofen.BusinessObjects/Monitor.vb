Namespace Global.Brinofen.BusinessObjects

    Public Class Monitor

        Public Property ServiceFunction As String
        Public Property WarningMinThreshold As String
        Public Property WarningMaxThreshold As String
        Public Property ErrorMinThreshold As String
        Public Property ErrorMaxThreshold As String
        Public Property RestrictToTradingTimes As String
        Public Property AlarmActive As String
        Public Property ReactivateAlarm As String
        Public Property InUse As String
        Public Property AlarmWarningRepeatHours As Decimal
        Public Property AlarmErrorRepeatHours As Decimal
        Public Property EntityID As Long
        Public Property EntityIDs As String
        Public Property ServiceType As String

    End Class

End Namespace
