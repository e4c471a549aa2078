Namespace Global.Brinofen.BusinessObjects

    Public Class ShiftInformation


        Public Sub New()
        End Sub

    End Class

    Public Class ShiftInformationList
        Inherits List(Of ShiftInformation)

        Public Sub New()
        End Sub

    End Class

End Namespace
