Namespace Global.Brinofen.BusinessObjects.Sales

    <Serializable()>
    Public Class AchievedMarginReportLine

        Public Sub New()
        End Sub

        Public Sub New(ByVal row As DataRow)
        End Sub
    End Class

End Namespace
