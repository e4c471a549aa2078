Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Holds a list of ItemSalesCategory with one entry per reader row.
    ''' </summary>
    Public Class ItemSalesCategoryList
        Inherits List(Of ItemSalesCategory)


        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            ' Passes includeLinkedObjectData unchanged to each item's constructor. The loop stops
            ' when Read returns False, so zero rows gives an empty list.
            While reader.Read()
                Add(New ItemSalesCategory(reader, includeLinkedObjectData))
            End While
        End Sub

    End Class

End Namespace
