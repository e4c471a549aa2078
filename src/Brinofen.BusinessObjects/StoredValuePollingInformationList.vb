Namespace Global.Brinofen.BusinessObjects

    <Serializable()>
    Public Class StoredValuePollingInformation


        Public Sub New()
        End Sub

    End Class

    <Serializable()>
    Public Class StoredValuePollingInformationList
        Inherits List(Of StoredValuePollingInformation)

        Public Sub New()
        End Sub

    End Class

End Namespace
