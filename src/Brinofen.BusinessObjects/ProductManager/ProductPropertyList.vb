Namespace Global.Brinofen.BusinessObjects.ProductManager

    Public Class ProductProperty


        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
        End Sub

    End Class

    Public Class ProductPropertyList
        Inherits List(Of ProductProperty)

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            While reader.Read()
                Add(New ProductProperty(reader, includeLinkedObjectData))
            End While
        End Sub

    End Class

End Namespace
