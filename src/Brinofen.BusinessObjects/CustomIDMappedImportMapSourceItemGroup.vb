Namespace Global.Brinofen.BusinessObjects

    <Serializable()>
    Public Class CustomIDMappedImportMapSourceItemGroup

        Public Property ImportEntityID As Long
        Public Property ImportMapSourceID As Long
        Public Property ItemGroupID As Long
        Public Property SourceItemGroupID As String

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Builds a mapping in memory from its four parts. The arguments come in the order source,
        ''' entity, source group ID, group ID, which differs from the order in which the properties
        ''' are declared.
        ''' </summary>
        Public Sub New(ByVal importMapSourceID As Long, ByVal importEntityID As Long, ByVal sourceItemGroupID As String, ByVal itemGroupID As Long)
            Me.ImportMapSourceID = importMapSourceID
            Me.ImportEntityID = importEntityID
            Me.SourceItemGroupID = sourceItemGroupID
            Me.ItemGroupID = itemGroupID
        End Sub

        ''' <summary>
        ''' Reads the same four fields from the current row by column name. The empty constructor
        ''' leaves them at their defaults for callers that set them.
        ''' </summary>
        Public Sub New(ByVal record As IDataRecord)
            ImportEntityID = ReadField(record, "ImportEntityID")
            ImportMapSourceID = ReadField(record, "ImportMapSourceID")
            ItemGroupID = ReadField(record, "ItemGroupID")
            SourceItemGroupID = ReadField(record, "SourceItemGroupID")
        End Sub
    End Class

End Namespace
