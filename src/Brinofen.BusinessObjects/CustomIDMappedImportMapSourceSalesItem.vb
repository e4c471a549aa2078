Namespace Global.Brinofen.BusinessObjects

    <Serializable()>
    Public Class CustomIDMappedImportMapSourceSalesItem

        Public Property ImportEntityID As Long
        Public Property ImportMapSourceID As Long
        Public Property SalesItemID As Long
        Public Property SourceSalesItemID As String

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads the four fields that link a source system's text sales item ID to a numeric
        ''' SalesItemID, each from the current row's column of the same name.
        ''' </summary>
        Public Sub New(ByVal record As IDataRecord)
            ImportEntityID = ReadField(record, "ImportEntityID")
            ImportMapSourceID = ReadField(record, "ImportMapSourceID")
            SalesItemID = ReadField(record, "SalesItemID")
            SourceSalesItemID = ReadField(record, "SourceSalesItemID")
        End Sub
    End Class

End Namespace
