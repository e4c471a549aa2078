Namespace Global.Brinofen.BusinessObjects

    Public Class DailyDashboardSalesList
        Inherits List(Of DailyDashboardSales)


        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader)
            While reader.Read()
                Add(New DailyDashboardSales(reader))
            End While
        End Sub

    End Class

End Namespace
