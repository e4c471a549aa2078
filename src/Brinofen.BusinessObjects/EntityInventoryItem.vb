Namespace Global.Brinofen.BusinessObjects

    ''' <summary>An entity item as the multi-store item setup lists it, with the name of its first stock-take unit.</summary>
    Public Class EntityInventoryItem
        Inherits EntityItem

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader)
            MyBase.New(reader)
        End Sub

    End Class

End Namespace
