Namespace Global.Brinofen.BusinessObjects.BaseSystem.Forms

    Public Class EntityDateFormScalarDataList
        Inherits List(Of EntityDateFormScalarData)


        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader)
            While reader.Read()
                Add(New EntityDateFormScalarData(reader))
            End While
        End Sub

    End Class

End Namespace
