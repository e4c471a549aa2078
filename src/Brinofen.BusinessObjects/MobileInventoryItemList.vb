Namespace Global.Brinofen.BusinessObjects

    Public Class MobileInventoryItemList
        Inherits List(Of MobileInventoryItem)


        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads the reader to its end, one MobileInventoryItem per row; with no rows the list
        ''' stays empty.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader)
            While reader.Read()
                Add(New MobileInventoryItem(reader))
            End While
        End Sub

    End Class

End Namespace
