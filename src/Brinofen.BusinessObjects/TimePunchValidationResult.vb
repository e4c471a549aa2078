Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Holds one finding for a punch: the punch's type and a message. TimePunchValidator adds these
    ''' to the punch's TimePunchValidationErrors.
    ''' </summary>
    Public Class TimePunchValidationResult

        Public Property PunchType As SimpleTimePunchType
        Public Property Message As String

        Public Sub New()
        End Sub

    End Class

End Namespace
