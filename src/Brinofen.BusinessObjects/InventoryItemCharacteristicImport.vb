Namespace Global.Brinofen.BusinessObjects

    Public Class InventoryItemCharacteristicImport
        Inherits ImportRecordBase

        Public Property InventoryItemCode As String
        Public Property ItemID As Long
        Public Sub New(ByVal values As IDictionary)
            MyBase.New(values)
            InventoryItemCode = Field(Of String)("InventoryItemCode")
        End Sub

    End Class

End Namespace
