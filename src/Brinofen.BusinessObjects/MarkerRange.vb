Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    Public Class MarkerRange

        Public Property LowerBoundExists As String
        Public Property MidBoundExists As String
        Public Property UpperBoundExists As String
        Public Property MidPosCalendarDay As DateTime
        Public Property UpperMarker As DateTime
        Public Property MidMarker As DateTime
        Public Property UpperPosCalendarDay As DateTime
        Public Property LowerMarker As DateTime
        Public Property LowerPosCalendarDay As String

        Public Sub New()
        End Sub

        Public Sub New(ByVal row As DataRow)
            LowerBoundExists = MxDataUtility.TryGetValueFromRow(Of String)(row, "LowerBoundExists", Nothing)
            MidBoundExists = MxDataUtility.TryGetValueFromRow(Of String)(row, "MidBoundExists", Nothing)
            UpperBoundExists = MxDataUtility.TryGetValueFromRow(Of String)(row, "UpperBoundExists", Nothing)
            MidPosCalendarDay = MxDataUtility.TryGetValueFromRow(Of DateTime)(row, "MidPosCalendarDay", Nothing)
            UpperMarker = MxDataUtility.TryGetValueFromRow(Of DateTime)(row, "UpperMarker", Nothing)
            MidMarker = MxDataUtility.TryGetValueFromRow(Of DateTime)(row, "MidMarker", Nothing)
            UpperPosCalendarDay = MxDataUtility.TryGetValueFromRow(Of DateTime)(row, "UpperPosCalendarDay", Nothing)
            LowerMarker = MxDataUtility.TryGetValueFromRow(Of DateTime)(row, "LowerMarker", Nothing)
            LowerPosCalendarDay = MxDataUtility.TryGetValueFromRow(Of String)(row, "LowerPosCalendarDay", Nothing)
        End Sub

    End Class

End Namespace
