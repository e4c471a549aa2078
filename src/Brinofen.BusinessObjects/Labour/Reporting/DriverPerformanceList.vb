Namespace Global.Brinofen.BusinessObjects.Labour.Reporting

    Public Class DriverPerformanceList
        Inherits List(Of DriverPerformance)


        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader)
            While reader.Read()
                Add(New DriverPerformance(reader))
            End While
        End Sub

    End Class

End Namespace
