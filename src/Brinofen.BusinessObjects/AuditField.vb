Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' InventoryItem, as 1, is the only field code defined.
    ''' </summary>
    Public Enum AuditField
        InventoryItem = 1
    End Enum

End Namespace
