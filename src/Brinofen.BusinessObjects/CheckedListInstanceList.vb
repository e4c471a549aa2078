Namespace Global.Brinofen.BusinessObjects

    <Serializable()>
    Public Class CheckedListInstanceList
        Inherits List(Of CheckedListInstance)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Builds one CheckedListInstance from each remaining row of the reader, in read order. A
        ''' reader with no rows leaves the list empty.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal fullLoad As Boolean = True)
            While reader.Read()
                Add(New CheckedListInstance(reader))
            End While
        End Sub
    End Class

End Namespace
