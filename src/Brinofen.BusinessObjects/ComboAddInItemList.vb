Namespace Global.Brinofen.BusinessObjects

    <Serializable()>
    Public Class ComboAddInItemList
        Inherits List(Of ComboAddInItem)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Adds one ComboAddInItem per remaining row of the reader, in read order. An empty reader
        ''' gives an empty list.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader)
            While reader.Read()
                Add(New ComboAddInItem(reader))
            End While
        End Sub
    End Class

End Namespace
