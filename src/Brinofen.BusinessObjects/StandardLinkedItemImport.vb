Namespace Global.Brinofen.BusinessObjects

    Public Class StandardLinkedItemImport
        Inherits ImportRecordBase

        Public Property ItemID As Long?

        Public Sub New(ByVal values As IDictionary)
            MyBase.New(values)
            ItemID = Field(Of Long?)("ItemID")
        End Sub

    End Class

End Namespace
