Namespace Global.Brinofen.BusinessObjects.InventoryMovement

    Public Class EntityItemList
        Inherits List(Of EntityItem)


        Public Sub New()
        End Sub

        ''' <summary>
        ''' Builds one EntityItem per row, in table row order; an empty table gives an empty list.
        ''' </summary>
        Public Sub New(ByVal table As DataTable)
            For Each row As DataRow In table.Rows
                Add(New EntityItem(row))
            Next
        End Sub

    End Class

End Namespace
