Namespace Global.Brinofen.BusinessObjects

    <Serializable()>
    Public Class AttendShiftList
        Inherits List(Of AttendShift)

        ''' <summary>The results that validating the list's shifts against rules produced.</summary>
        Public Property ValidationResults As New List(Of Brinofen.Common.Domain.ValidationResult)

        ''' <summary>The shifts that have a paid period: pay start and end set, end after start.</summary>
        Public Function FindValidShifts() As AttendShiftList
            Dim valid As New AttendShiftList
            valid.AddRange(FindAll(Function(s) s.PayStartTime > Date.MinValue AndAlso s.PayEndTime > s.PayStartTime))
            Return valid
        End Function

        ''' <summary>Hands each break to the shift it belongs to.</summary>
        Public Sub LinkBreaks(ByVal breaks As AttendShiftBreakList)
            For Each shift In Me
                shift.Breaks.AddRange(breaks.FindAll(Function(b) b.AttendShiftID = shift.AttendShiftID))
            Next
        End Sub

    End Class

End Namespace
