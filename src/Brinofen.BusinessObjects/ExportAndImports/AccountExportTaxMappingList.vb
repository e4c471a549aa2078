Namespace Global.Brinofen.BusinessObjects.ExportAndImports

    <Serializable()>
    Public Class AccountExportTaxMappingList
        Inherits List(Of AccountExportTaxMapping)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Adds one mapping for each row until Read returns False; the reader is left used up but
        ''' is not closed here.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal fullLoad As Boolean = True)
            While reader.Read()
                Add(New AccountExportTaxMapping(reader))
            End While
        End Sub
    End Class

End Namespace
