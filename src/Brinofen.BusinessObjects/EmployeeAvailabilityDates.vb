Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' An employee's availability window: week days (0-6) and times in minutes after midnight. The service fills
    ''' AvailabilityDateTime per period day, then Date1-7 and AvailableDay1-7 with the week's dates and their windows.
    ''' </summary>
    Public Class EmployeeAvailabilityDates

        Public Property EmployeeID As Long
        ''' <summary>
        ''' Start and end days are Short and the times are Integer, each read straight from the row
        ''' with no range check.
        ''' </summary>
        Public Property AvailabilityStartDay As Short
        Public Property AvailabilityEndDay As Short
        Public Property AvailabilityStartTime As Integer
        Public Property AvailabilityEndTime As Integer
        ''' <summary>
        ''' Keyed by DateTime, so each date maps to at most one string; the reader constructor
        ''' leaves it Nothing.
        ''' </summary>
        Public Property AvailabilityDateTime As Dictionary(Of DateTime, String)
        ''' <summary>
        ''' Date1 to Date7 pair by number with AvailableDay1 to AvailableDay7; the reader
        ''' constructor sets none of them, so the dates stay DateTime.MinValue.
        ''' </summary>
        Public Property Date1 As DateTime
        Public Property Date2 As DateTime
        Public Property Date3 As DateTime
        Public Property Date4 As DateTime
        Public Property Date5 As DateTime
        Public Property Date6 As DateTime
        Public Property Date7 As DateTime
        ''' <summary>
        ''' The AvailableDay values stay Nothing until the week's windows are filled in.
        ''' </summary>
        Public Property AvailableDay1 As String
        Public Property AvailableDay2 As String
        Public Property AvailableDay3 As String
        Public Property AvailableDay4 As String
        Public Property AvailableDay5 As String
        Public Property AvailableDay6 As String
        Public Property AvailableDay7 As String

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads the five columns from the current row; counting minutes as the summary does, a
        ''' start time of 540 means 09:00.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader)
            EmployeeID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "EmployeeID", Nothing)
            AvailabilityStartDay = MxDataUtility.TryGetValueFromReader(Of Short)(reader, "AvailabilityStartDay", Nothing)
            AvailabilityEndDay = MxDataUtility.TryGetValueFromReader(Of Short)(reader, "AvailabilityEndDay", Nothing)
            AvailabilityStartTime = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "AvailabilityStartTime", Nothing)
            AvailabilityEndTime = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "AvailabilityEndTime", Nothing)
        End Sub

    End Class

End Namespace
