Namespace Global.Brinofen.BusinessObjects

    Public Enum ImportMapSourceMappingTypes
        Employee = 0
        Job = 1
        Entity = 2
        InventoryItem = 3
        ItemGroup = 4
        ItemSubGroup = 5
        SalesItem = 6
        SalesItemGroup = 7
        SalesItemDepartment = 8
        SalesItemCategory = 9
        EntityGroup = 10
        ''' <summary>
        ''' Item and Store are aliases that share the values 3 and 2 with InventoryItem and Entity,
        ''' so a stored value cannot tell an alias from its original.
        ''' </summary>
        Item = InventoryItem
        Store = Entity
    End Enum

End Namespace
