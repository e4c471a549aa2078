Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' An item group's waste total, as an amount and a quantity, read from the reader's current row
    ''' by column name.
    ''' </summary>
    Public Class WasteByAccountInventoryGroup

        Public Property ItemGroupID As Long
        Public Property ItemGroup As String
        Public Property WasteAmount As Decimal
        Public Property WasteQty As Double

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            ItemGroupID = ReadField(reader, "ItemGroupID")
            ItemGroup = ReadField(reader, "ItemGroup")
            WasteAmount = ReadField(reader, "WasteAmount")
            WasteQty = ReadField(reader, "WasteQty")
        End Sub

    End Class

    Public Class WasteByAccountInventoryGroupList
        Inherits List(Of WasteByAccountInventoryGroup)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Adds one group per row as Read advances, in reader order. An empty result gives an empty
        ''' list, and the reader is left open for the caller to dispose.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            While reader.Read()
                Add(New WasteByAccountInventoryGroup(reader, includeLinkedObjectData))
            End While
        End Sub

    End Class

End Namespace
