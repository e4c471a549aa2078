Namespace Global.Brinofen.BusinessObjects.FuelManagement

    Public Class FuelPumpReconDetailList
        Inherits List(Of FuelPumpReconDetail)


        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader)
            While reader.Read()
                Add(New FuelPumpReconDetail(reader))
            End While
        End Sub

    End Class

End Namespace
