Namespace Global.Brinofen.BusinessObjects

    Public Class SalesItemGroupList
        Inherits List(Of SalesItemGroup)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Adds one group per row, in the order the reader yields them, until Read returns False.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            While reader.Read()
                Add(New SalesItemGroup(reader, includeLinkedObjectData))
            End While
        End Sub

    End Class

End Namespace
