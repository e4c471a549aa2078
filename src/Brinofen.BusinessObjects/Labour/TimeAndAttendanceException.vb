Namespace Global.Brinofen.BusinessObjects.Labour

    ''' <summary>A time-and-attendance rule broken by a shift, as the Topaz report lists it.</summary>
    Public Class TimeAndAttendanceException
        Inherits Brinofen.Common.Domain.ValidationResult
    End Class

End Namespace
