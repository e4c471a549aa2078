Namespace Global.Brinofen.BusinessObjects.Reporting

    ''' <summary>A report provider kept as XML with the name of its type, so a combined report can be stored and rebuilt.</summary>
    <Serializable()>
    Public Class SerialisedReportProvider

        Public Property [Class] As String
        Public Property SerialisedData As String

        Public Sub New()
        End Sub

        Public Sub New(ByVal [class] As String, ByVal serialisedData As String)
            Me.Class = [class]
            Me.SerialisedData = serialisedData
        End Sub

    End Class

End Namespace
