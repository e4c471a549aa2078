Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects.Sales

    Public Class DiscountsReportLine


        Public Sub New()
        End Sub

        Public Sub New(ByVal row As DataRow)
        End Sub

    End Class

End Namespace
