Namespace Global.Brinofen.BusinessObjects

    <Serializable()>
    Public Class ComboReplaceItemList
        Inherits List(Of ComboReplaceItem)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Consumes the reader, adding one ComboReplaceItem per remaining row in read order. An
        ''' empty reader gives an empty list.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader)
            While reader.Read()
                Add(New ComboReplaceItem(reader))
            End While
        End Sub
    End Class

End Namespace
