Namespace Global.Brinofen.Inventory.BusinessObjects.ClientSpecific.QUAREBEX

    ''' <summary>
    ''' Declares no members, so an instance carries only its type.
    ''' </summary>
    Public Class DlpsCalculationCacheObject

    End Class

End Namespace
