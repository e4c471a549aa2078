Namespace Global.Brinofen.BusinessObjects

    Public Class DailyHalfHourSalesList
        Inherits List(Of DailyHalfHourSales)


        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader)
            While reader.Read()
                Add(New DailyHalfHourSales(reader))
            End While
        End Sub

    End Class

End Namespace
