Namespace Global.Brinofen.BusinessObjects

    Public Class EntityDateFormStructuredDataList
        Inherits List(Of EntityDateFormStructuredData)


        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader)
            While reader.Read()
                Add(New EntityDateFormStructuredData(reader))
            End While
        End Sub

    End Class

End Namespace
