Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>An employee's availability window: week days (0-6) and times in minutes after midnight; AvailabilityDateTime is filled per period day by the service.</summary>
    Public Class EmployeeAvailabilityDates

        Public Property EmployeeID As Long
        Public Property AvailabilityStartDay As Short
        Public Property AvailabilityEndDay As Short
        Public Property AvailabilityStartTime As Integer
        Public Property AvailabilityEndTime As Integer
        Public Property AvailabilityDateTime As Dictionary(Of DateTime, String)

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader)
            EmployeeID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "EmployeeID", Nothing)
            AvailabilityStartDay = MxDataUtility.TryGetValueFromReader(Of Short)(reader, "AvailabilityStartDay", Nothing)
            AvailabilityEndDay = MxDataUtility.TryGetValueFromReader(Of Short)(reader, "AvailabilityEndDay", Nothing)
            AvailabilityStartTime = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "AvailabilityStartTime", Nothing)
            AvailabilityEndTime = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "AvailabilityEndTime", Nothing)
        End Sub

    End Class

End Namespace
