Namespace Global.Brinofen.BusinessObjects.Reporting

    Public Class WeeklySalesYTD


        Public Sub New()
        End Sub

    End Class

    Public Class WeeklySalesYTDList
        Inherits List(Of WeeklySalesYTD)

        Public Sub New()
        End Sub

    End Class

End Namespace
