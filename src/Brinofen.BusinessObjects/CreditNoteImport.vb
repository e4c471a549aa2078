Namespace Global.Brinofen.BusinessObjects

    ''' <summary>A credit note raised against a received purchase order.</summary>
    Public Class CreditNoteImport
        Inherits ImportRecordBase

        Public Property PurchaseOrderNumber As Long
        Public Property Reason As String

        ''' <summary>
        ''' The base constructor runs first on the same values. Field then reads PurchaseOrderNumber
        ''' as a Long and Reason as text from those values.
        ''' </summary>
        Public Sub New(ByVal values As IDictionary)
            MyBase.New(values)
            PurchaseOrderNumber = Field(Of Long)("PurchaseOrderNumber")
            Reason = Field(Of String)("Reason")
        End Sub

    End Class

End Namespace
