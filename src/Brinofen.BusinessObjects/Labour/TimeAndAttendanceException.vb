Namespace Global.Brinofen.BusinessObjects.Labour

    Public Class TimeAndAttendanceException


        Public Sub New()
        End Sub

    End Class

End Namespace
