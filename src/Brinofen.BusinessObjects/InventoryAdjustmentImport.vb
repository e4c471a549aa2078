Namespace Global.Brinofen.BusinessObjects

    Public Class InventoryAdjustmentImport
        Inherits ImportRecordBase

        Public Property ReasonTypeId As Long
        Public Property Reason As String
        Public Property AdjustmentType As String
        Public Sub New(ByVal values As IDictionary)
            MyBase.New(values)
            ReasonTypeId = Field(Of Long)("ReasonTypeId")
            Reason = Field(Of String)("Reason")
            AdjustmentType = Field(Of String)("AdjustmentType")
        End Sub

    End Class

End Namespace
