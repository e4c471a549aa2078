Namespace Global.Brinofen.BusinessObjects

    Public Class SimpleItem


        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
        End Sub

    End Class

    Public Class SimpleItemList
        Inherits List(Of SimpleItem)

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            While reader.Read()
                Add(New SimpleItem(reader, includeLinkedObjectData))
            End While
        End Sub

    End Class

End Namespace
