Namespace Global.Brinofen.BusinessObjects

    <Serializable()>
    Public Class CustomIDMappedImportMapSourceSalesItemGroup

        Public Property ImportEntityID As Long
        Public Property ImportMapSourceID As Long
        Public Property SalesItemGroupID As Long
        ''' <summary>
        ''' The source system's key; GetGroupIDByExternalID matches it ignoring case.
        ''' </summary>
        Public Property SourceGroupID As String

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads the four columns by name from the record's current row, so a reader must already
        ''' be positioned by a successful Read, as the list constructor does.
        ''' </summary>
        Public Sub New(ByVal record As IDataRecord)
            ImportEntityID = ReadField(record, "ImportEntityID")
            ImportMapSourceID = ReadField(record, "ImportMapSourceID")
            SalesItemGroupID = ReadField(record, "SalesItemGroupID")
            SourceGroupID = ReadField(record, "SourceGroupID")
        End Sub
    End Class

End Namespace
