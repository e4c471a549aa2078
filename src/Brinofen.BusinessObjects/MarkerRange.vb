Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Three markers, lower, mid and upper, each with an Exists flag, a marker time and a
    ''' PosCalendarDay, all read from one DataRow.
    ''' </summary>
    Public Class MarkerRange

        ''' <summary>
        ''' Each Exists flag is its own column and nothing here ties it to its dates; a bound's
        ''' dates are read whatever its flag holds.
        ''' </summary>
        Public Property LowerBoundExists As Boolean
        Public Property MidBoundExists As Boolean
        Public Property UpperBoundExists As Boolean
        Public Property MidPosCalendarDay As DateTime
        Public Property UpperMarker As DateTime
        Public Property MidMarker As DateTime
        Public Property UpperPosCalendarDay As DateTime
        Public Property LowerMarker As DateTime
        Public Property LowerPosCalendarDay As DateTime

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads all nine columns unconditionally, in an order that differs from the declarations
        ''' without effect; the Nothing default is False for the flags and DateTime.MinValue for the
        ''' dates.
        ''' </summary>
        Public Sub New(ByVal row As DataRow)
            LowerBoundExists = MxDataUtility.TryGetValueFromRow(Of Boolean)(row, "LowerBoundExists", Nothing)
            MidBoundExists = MxDataUtility.TryGetValueFromRow(Of Boolean)(row, "MidBoundExists", Nothing)
            UpperBoundExists = MxDataUtility.TryGetValueFromRow(Of Boolean)(row, "UpperBoundExists", Nothing)
            MidPosCalendarDay = MxDataUtility.TryGetValueFromRow(Of DateTime)(row, "MidPosCalendarDay", Nothing)
            UpperMarker = MxDataUtility.TryGetValueFromRow(Of DateTime)(row, "UpperMarker", Nothing)
            MidMarker = MxDataUtility.TryGetValueFromRow(Of DateTime)(row, "MidMarker", Nothing)
            UpperPosCalendarDay = MxDataUtility.TryGetValueFromRow(Of DateTime)(row, "UpperPosCalendarDay", Nothing)
            LowerMarker = MxDataUtility.TryGetValueFromRow(Of DateTime)(row, "LowerMarker", Nothing)
            LowerPosCalendarDay = MxDataUtility.TryGetValueFromRow(Of DateTime)(row, "LowerPosCalendarDay", Nothing)
        End Sub

    End Class

End Namespace
