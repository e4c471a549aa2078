Namespace Global.Brinofen.BusinessObjects

    <Serializable()>
    Public Class CustomIDMappedImportMapSourceSalesItemCategory

        Public Property ImportEntityID As Long
        Public Property ImportMapSourceID As Long
        Public Property ItemSalesCategoryID As Long
        Public Property SourceCategoryID As String

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads the four fields that link the source system's text category ID to a numeric
        ''' ItemSalesCategoryID, each from the current row's column of the same name.
        ''' </summary>
        Public Sub New(ByVal record As IDataRecord)
            ImportEntityID = ReadField(record, "ImportEntityID")
            ImportMapSourceID = ReadField(record, "ImportMapSourceID")
            ItemSalesCategoryID = ReadField(record, "ItemSalesCategoryID")
            SourceCategoryID = ReadField(record, "SourceCategoryID")
        End Sub
    End Class

End Namespace
