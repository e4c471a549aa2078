Namespace Global.Brinofen.BusinessObjects

    ''' <summary>An imported inventory item keyed by a source-system ID.</summary>
    Public Class CustomIDMappedItemImport
        Inherits ImportRecordBase

        ''' <summary>
        ''' The source system's key for this item.
        ''' </summary>
        Public Property ExternalLinkID As String
        Public Property ItemCode As String
        Public Property Description As String
        ''' <summary>
        ''' The group and sub group arrive as source-system keys; nothing here turns them into
        ''' ItemGroupID or ItemSubGroupID.
        ''' </summary>
        Public Property GroupExternalLinkID As String
        Public Property SubGroupExternalLinkID As String
        Public Property InventoryUnit As String
        Public Property ItemID As Long
        Public Property ItemGroupID As Long
        Public Property ItemSubGroupID As Long
        Public Property ImportMapSourceSystemID As Long
        Public Property ImportEntityID As Long

        ''' <summary>
        ''' After the base class gets the dictionary, six text values are read; ItemID, ItemGroupID,
        ''' ItemSubGroupID, ImportMapSourceSystemID and ImportEntityID are not set here and stay 0.
        ''' </summary>
        Public Sub New(ByVal values As IDictionary)
            MyBase.New(values)
            ExternalLinkID = Field(Of String)("ExternalLinkID")
            ItemCode = Field(Of String)("ItemCode")
            Description = Field(Of String)("Description")
            GroupExternalLinkID = Field(Of String)("GroupExternalLinkID")
            SubGroupExternalLinkID = Field(Of String)("SubGroupExternalLinkID")
            InventoryUnit = Field(Of String)("InventoryUnit")
        End Sub

    End Class

End Namespace
