Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Reads every remaining row of the reader into OrderCategory items and passes
    ''' includeLinkedObjectData on to each; an exhausted reader yields an empty list.
    ''' </summary>
    Public Class OrderCategoryList
        Inherits List(Of OrderCategory)


        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            While reader.Read()
                Add(New OrderCategory(reader, includeLinkedObjectData))
            End While
        End Sub

    End Class

End Namespace
