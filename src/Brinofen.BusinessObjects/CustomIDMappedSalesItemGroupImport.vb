Namespace Global.Brinofen.BusinessObjects

    ''' <summary>An imported sales item group keyed by a source-system ID.</summary>
    Public Class CustomIDMappedSalesItemGroupImport
        Inherits ImportRecordBase

        ''' <summary>
        ''' The source-system key for the group.
        ''' </summary>
        Public Property ExternalLinkID As String
        Public Property ImportMapSourceSystemID As Long
        Public Property ImportEntityID As Long
        Public Property SalesItemGroup As String
        Public Property Description As String
        ''' <summary>
        ''' This system's ID for the group, which the constructor does not set.
        ''' </summary>
        Public Property SalesItemGroupID As Long

        ''' <summary>
        ''' Only ExternalLinkID, SalesItemGroup and Description come from the dictionary;
        ''' SalesItemGroupID, ImportMapSourceSystemID and ImportEntityID remain 0 after
        ''' construction.
        ''' </summary>
        Public Sub New(ByVal values As IDictionary)
            MyBase.New(values)
            ExternalLinkID = Field(Of String)("ExternalLinkID")
            SalesItemGroup = Field(Of String)("SalesItemGroup")
            Description = Field(Of String)("Description")
        End Sub

    End Class

End Namespace
