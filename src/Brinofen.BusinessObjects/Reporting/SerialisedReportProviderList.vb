Namespace Global.Brinofen.BusinessObjects.Reporting

    ''' <summary>
    ''' Marked Serializable, as its SerialisedReportProvider elements are, so the whole list can be
    ''' serialised.
    ''' </summary>
    <Serializable()>
    Public Class SerialisedReportProviderList
        Inherits List(Of SerialisedReportProvider)

    End Class

End Namespace
