Namespace Global.Brinofen.BusinessObjects

    Public Class ImportMapSourceEmployeesList
        Inherits List(Of ImportMapSourceEmployees)


        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader)
            While reader.Read()
                Add(New ImportMapSourceEmployees(reader))
            End While
        End Sub

    End Class

End Namespace
