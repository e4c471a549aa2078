Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' One monitored service function's alarm settings: warning and error thresholds, repeat
    ''' intervals, a trading-time restriction and the entity or entities it covers.
    ''' </summary>
    Public Class Monitor

        Public Property ServiceFunction As String
        ''' <summary>
        ''' All four thresholds are held as text, so any numeric comparison needs a parse by the
        ''' code that uses them.
        ''' </summary>
        Public Property WarningMinThreshold As String
        Public Property WarningMaxThreshold As String
        Public Property ErrorMinThreshold As String
        Public Property ErrorMaxThreshold As String
        Public Property RestrictToTradingTimes As Boolean
        ''' <summary>
        ''' AlarmActive and ReactivateAlarm are text, while RestrictToTradingTimes and InUse are
        ''' Boolean.
        ''' </summary>
        Public Property AlarmActive As String
        Public Property ReactivateAlarm As String
        Public Property InUse As Boolean
        ''' <summary>
        ''' Repeat intervals in hours, as Decimal, so a value such as 0.5 stands for half an hour.
        ''' </summary>
        Public Property AlarmWarningRepeatHours As Decimal
        Public Property AlarmErrorRepeatHours As Decimal
        ''' <summary>
        ''' EntityID holds one entity as a number and EntityIDs a text value; each comes from its
        ''' own column.
        ''' </summary>
        Public Property EntityID As Long
        Public Property EntityIDs As String
        Public Property ServiceType As String

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads all fourteen columns from the reader's current row without advancing it;
        ''' MonitorList calls Read before each one. The Nothing default is 0 for the numbers, False
        ''' for the flags and a null reference for the text.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader)
            ServiceFunction = MxDataUtility.TryGetValueFromReader(Of String)(reader, "ServiceFunction", Nothing)
            WarningMinThreshold = MxDataUtility.TryGetValueFromReader(Of String)(reader, "WarningMinThreshold", Nothing)
            WarningMaxThreshold = MxDataUtility.TryGetValueFromReader(Of String)(reader, "WarningMaxThreshold", Nothing)
            ErrorMinThreshold = MxDataUtility.TryGetValueFromReader(Of String)(reader, "ErrorMinThreshold", Nothing)
            ErrorMaxThreshold = MxDataUtility.TryGetValueFromReader(Of String)(reader, "ErrorMaxThreshold", Nothing)
            RestrictToTradingTimes = MxDataUtility.TryGetValueFromReader(Of Boolean)(reader, "RestrictToTradingTimes", Nothing)
            AlarmActive = MxDataUtility.TryGetValueFromReader(Of String)(reader, "AlarmActive", Nothing)
            ReactivateAlarm = MxDataUtility.TryGetValueFromReader(Of String)(reader, "ReactivateAlarm", Nothing)
            InUse = MxDataUtility.TryGetValueFromReader(Of Boolean)(reader, "InUse", Nothing)
            AlarmWarningRepeatHours = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "AlarmWarningRepeatHours", Nothing)
            AlarmErrorRepeatHours = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "AlarmErrorRepeatHours", Nothing)
            EntityID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "EntityID", Nothing)
            EntityIDs = MxDataUtility.TryGetValueFromReader(Of String)(reader, "EntityIDs", Nothing)
            ServiceType = MxDataUtility.TryGetValueFromReader(Of String)(reader, "ServiceType", Nothing)
        End Sub

    End Class

End Namespace
