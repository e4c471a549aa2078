Namespace Global.Brinofen.Reporting.BusinessObjects.DTO

    ''' <summary>The item as the DLPS reports carry it: the same columns as the inventory movement item.</summary>
    Public Class Item
        Inherits Global.Brinofen.BusinessObjects.InventoryMovement.Item

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader)
            MyBase.New(reader)
        End Sub

    End Class

End Namespace
