Namespace Global.Brinofen.Inventory.BusinessObjects

    Public Class ItemToppingList
        Inherits List(Of ItemTopping)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Adds one ItemTopping for each row the reader still has, in row order; with no rows the
        ''' list stays empty.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader)
            While reader.Read()
                Add(New ItemTopping(reader))
            End While
        End Sub

    End Class

End Namespace
