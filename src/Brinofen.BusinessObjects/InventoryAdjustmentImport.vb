Namespace Global.Brinofen.BusinessObjects

    Public Class InventoryAdjustmentImport

        Public Property ReasonTypeId As Long
        Public Property Reason As String
        Public Property ValidationErrors As String
        Public Property RecordNumber As String
        Public Property AdjustmentType As String

    End Class

End Namespace
