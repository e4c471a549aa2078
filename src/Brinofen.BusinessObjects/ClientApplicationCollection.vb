Namespace Global.Brinofen.BusinessObjects

    <Serializable()>
    Public Class ClientApplicationCollection
        Inherits List(Of ClientApplication)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Consumes the reader row by row and adds one ClientApplication per row in read order. No
        ''' rows leaves the collection empty.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader)
            While reader.Read()
                Add(New ClientApplication(reader))
            End While
        End Sub
    End Class

End Namespace
