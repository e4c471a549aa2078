Namespace Global.Brinofen.BusinessObjects

    Public Class SalesItemDescription


        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
        End Sub

    End Class

    Public Class SalesItemDescriptionList
        Inherits List(Of SalesItemDescription)

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            While reader.Read()
                Add(New SalesItemDescription(reader, includeLinkedObjectData))
            End While
        End Sub

    End Class

End Namespace
