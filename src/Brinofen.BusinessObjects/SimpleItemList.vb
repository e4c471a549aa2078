Namespace Global.Brinofen.BusinessObjects

    ''' <summary>An item row as the item lists return it: the item's columns, its group and sub-group ids as the item table names them, and whether the store uses it.</summary>
    Public Class SimpleItem
        Inherits Item

        Public Property ItemGroupID As Long
        Public Property ItemSubGroupID As Long
        Public Property InUse As Boolean

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            MyBase.New(reader)
            ItemGroupID = ReadField(reader, "ItemGroupID")
            ItemSubGroupID = ReadField(reader, "ItemSubGroupID")
            InUse = ReadField(reader, "InUse")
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
