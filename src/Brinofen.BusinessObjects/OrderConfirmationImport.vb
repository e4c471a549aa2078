Namespace Global.Brinofen.BusinessObjects

    Public Class OrderConfirmationImport
        Inherits ImportRecordBase

        Public Property PurchaseOrderNumber As Long
        Public Sub New(ByVal values As IDictionary)
            MyBase.New(values)
            PurchaseOrderNumber = Field(Of Long)("PurchaseOrderNumber")
        End Sub

    End Class

End Namespace
