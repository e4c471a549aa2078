Namespace Global.Brinofen.BusinessObjects

    Public Class DailyDashboardByStoreList
        Inherits List(Of DailyDashboardByStore)


        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader)
            While reader.Read()
                Add(New DailyDashboardByStore(reader))
            End While
        End Sub

    End Class

End Namespace
