Namespace Global.Brinofen.BusinessObjects.Reporting

    Public Class SerialisedReportProviderList
        Inherits List(Of SerialisedReportProvider)

        Public Sub New()
        End Sub

    End Class

End Namespace
