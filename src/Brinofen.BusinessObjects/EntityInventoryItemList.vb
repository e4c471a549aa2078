Namespace Global.Brinofen.BusinessObjects

    Public Class EntityInventoryItemList
        Inherits List(Of EntityInventoryItem)


        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads forward from the reader's current position to its end, making one
        ''' EntityInventoryItem per record; the reader is left exhausted and open.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader)
            While reader.Read()
                Add(New EntityInventoryItem(reader))
            End While
        End Sub

    End Class

End Namespace
