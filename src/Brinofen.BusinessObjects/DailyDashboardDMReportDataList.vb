Namespace Global.Brinofen.BusinessObjects

    Public Class DailyDashboardDMReportDataList
        Inherits List(Of DailyDashboardDMReportData)


        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader)
            While reader.Read()
                Add(New DailyDashboardDMReportData(reader))
            End While
        End Sub

    End Class

End Namespace
