Namespace Global.Brinofen.BusinessObjects

    <Serializable()>
    Public Class CustomIDMappedImportMapSourceItem

        Public Property ImportEntityID As Long
        Public Property ImportMapSourceID As Long
        Public Property ItemID As Long
        ''' <summary>
        ''' SourceItemID is the source system's ID, kept as text, while ItemID is the numeric ID
        ''' that it maps to.
        ''' </summary>
        Public Property SourceItemID As String

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads the four mapping fields from the current row by column name, so the record must
        ''' already be positioned on a row.
        ''' </summary>
        Public Sub New(ByVal record As IDataRecord)
            ImportEntityID = ReadField(record, "ImportEntityID")
            ImportMapSourceID = ReadField(record, "ImportMapSourceID")
            ItemID = ReadField(record, "ItemID")
            SourceItemID = ReadField(record, "SourceItemID")
        End Sub
    End Class

End Namespace
