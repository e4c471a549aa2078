Namespace Global.Brinofen.BusinessObjects.CashManagement

    <Serializable()>
    Public Class CashVarianceReportLine

        Public Sub New()
        End Sub

        Public Sub New(ByVal row As DataRow)
        End Sub
    End Class

End Namespace
