Namespace Global.Brinofen.BusinessObjects

    <Serializable()>
    Public Class CheckedListList
        Inherits List(Of CheckedList)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Adds one CheckedList per remaining row, keeping the reader's row order. An empty reader
        ''' gives an empty list.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader)
            While reader.Read()
                Add(New CheckedList(reader))
            End While
        End Sub
    End Class

End Namespace
