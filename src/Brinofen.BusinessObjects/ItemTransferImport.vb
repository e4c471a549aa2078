Namespace Global.Brinofen.BusinessObjects

    Public Class ItemTransferImport
        Inherits ImportRecordBase

        Public Property ItemCode As String
        Public Property ItemID As Long
        Public Property EntityID As Long
        Public Property StoreNumber As String
        Public Property TransferStore As String
        Public Property TransferEntityID As Long
        Public Property ExternalLinkID As Long
        Public Sub New(ByVal values As IDictionary)
            MyBase.New(values)
            ItemCode = Field(Of String)("ItemCode")
            EntityID = Field(Of Long)("EntityID")
            StoreNumber = Field(Of String)("StoreNumber")
            TransferStore = Field(Of String)("TransferStore")
            ExternalLinkID = Field(Of Long)("ExternalLinkID")
        End Sub

    End Class

End Namespace
