Namespace Global.Brinofen.Inventory.BusinessObjects

    ''' <summary>
    ''' Declares no members of its own, only what Object provides.
    ''' </summary>
    Public Class ModifierRule

    End Class

End Namespace
