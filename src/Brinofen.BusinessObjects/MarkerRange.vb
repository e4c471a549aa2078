Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    Public Class MarkerRange

        Public Property LowerBoundExists As String
        Public Property MidBoundExists As String
        Public Property UpperBoundExists As String
        Public Property MidPosCalendarDay As String
        Public Property UpperMarker As String
        Public Property MidMarker As String
        Public Property UpperPosCalendarDay As String
        Public Property LowerMarker As String
        Public Property LowerPosCalendarDay As String

        Public Sub New()
        End Sub

        Public Sub New(ByVal row As DataRow)
            LowerBoundExists = MxDataUtility.TryGetValueFromRow(Of String)(row, "LowerBoundExists", Nothing)
            MidBoundExists = MxDataUtility.TryGetValueFromRow(Of String)(row, "MidBoundExists", Nothing)
            UpperBoundExists = MxDataUtility.TryGetValueFromRow(Of String)(row, "UpperBoundExists", Nothing)
            MidPosCalendarDay = MxDataUtility.TryGetValueFromRow(Of String)(row, "MidPosCalendarDay", Nothing)
            UpperMarker = MxDataUtility.TryGetValueFromRow(Of String)(row, "UpperMarker", Nothing)
            MidMarker = MxDataUtility.TryGetValueFromRow(Of String)(row, "MidMarker", Nothing)
            UpperPosCalendarDay = MxDataUtility.TryGetValueFromRow(Of String)(row, "UpperPosCalendarDay", Nothing)
            LowerMarker = MxDataUtility.TryGetValueFromRow(Of String)(row, "LowerMarker", Nothing)
            LowerPosCalendarDay = MxDataUtility.TryGetValueFromRow(Of String)(row, "LowerPosCalendarDay", Nothing)
        End Sub

    End Class

End Namespace
