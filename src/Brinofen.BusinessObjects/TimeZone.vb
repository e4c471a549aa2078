Namespace Global.Brinofen.BusinessObjects

    ''' <summary>A time zone saved for the stores: its standard name and its current offset from UTC in hours.</summary>
    Public Class TimeZone

        Public Property Id As Long
        Public Property TimeZone As String
        Public Property TimeZoneOffset As Double

        Public Sub New()
        End Sub

        Public Sub New(ByVal createdId As Long, ByVal timeZoneInfoValue As String, ByVal timeZoneOffsetValue As Double)
            Id = createdId
            TimeZone = timeZoneInfoValue
            TimeZoneOffset = timeZoneOffsetValue
        End Sub

    End Class

End Namespace
