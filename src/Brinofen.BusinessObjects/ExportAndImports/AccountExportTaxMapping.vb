Namespace Global.Brinofen.BusinessObjects.ExportAndImports

    ''' <summary>
    ''' AccountExportTaxMappingList is also marked Serializable, so a whole list of these can be
    ''' serialized together.
    ''' </summary>
    <Serializable()>
    Public Class AccountExportTaxMapping

        Public Property AccSystemID As Long
        Public Property AccountName As String
        Public Property AccountNumber As String
        Public Property ExportEntityID As Long
        Public Property ItemMappingID As Long
        Public Property ItemMappingLevel As Integer
        Public Property TaxMappingTypeID As Long
        Public Property TaxRate As Decimal
        Public Property TaxTypeID As Long
        Public Property TaxZoneDesc As String

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Takes an IDataRecord, so a reader's current row fits; AccountExportTaxMappingList passes
        ''' in its reader after each Read.
        ''' </summary>
        Public Sub New(ByVal record As IDataRecord)
            ' The same ReadField call fills properties of types Long, String, Integer and Decimal,
            ' so its result is converted on assignment to each property's type.
            AccSystemID = ReadField(record, "AccSystemID")
            AccountName = ReadField(record, "AccountName")
            AccountNumber = ReadField(record, "AccountNumber")
            ExportEntityID = ReadField(record, "ExportEntityID")
            ItemMappingID = ReadField(record, "ItemMappingID")
            ItemMappingLevel = ReadField(record, "ItemMappingLevel")
            TaxMappingTypeID = ReadField(record, "TaxMappingTypeID")
            TaxRate = ReadField(record, "TaxRate")
            TaxTypeID = ReadField(record, "TaxTypeID")
            TaxZoneDesc = ReadField(record, "TaxZoneDesc")
        End Sub
    End Class

End Namespace
