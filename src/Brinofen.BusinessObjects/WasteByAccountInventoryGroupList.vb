Namespace Global.Brinofen.BusinessObjects

    Public Class WasteByAccountInventoryGroup


        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
        End Sub

    End Class

    Public Class WasteByAccountInventoryGroupList
        Inherits List(Of WasteByAccountInventoryGroup)

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            While reader.Read()
                Add(New WasteByAccountInventoryGroup(reader, includeLinkedObjectData))
            End While
        End Sub

    End Class

End Namespace
