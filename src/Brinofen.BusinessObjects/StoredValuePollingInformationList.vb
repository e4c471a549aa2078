Namespace Global.Brinofen.BusinessObjects

    Public Class StoredValuePollingInformation


        Public Sub New()
        End Sub

    End Class

    Public Class StoredValuePollingInformationList
        Inherits List(Of StoredValuePollingInformation)

        Public Sub New()
        End Sub

    End Class

End Namespace
