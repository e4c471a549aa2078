Namespace Global.Brinofen.BusinessObjects.ExportAndImports

    ''' <summary>
    ''' A tax zone row with its account and tax mapping details; it has the same fields as
    ''' AccountExportTaxMapping plus TaxZoneID.
    ''' </summary>
    Public Class TaxZone

        Public Property TaxZoneID As Long
        Public Property ExportEntityID As Long
        Public Property AccSystemID As Long
        Public Property ItemMappingLevel As Integer
        Public Property ItemMappingID As Long
        Public Property TaxZoneDesc As String
        Public Property AccountName As String
        Public Property AccountNumber As String
        Public Property TaxTypeID As Long
        Public Property TaxRate As Decimal
        Public Property TaxMappingTypeID As Long

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Fills all eleven properties from columns with the same names in the current row, so the
        ''' reader must already be on a row.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            ' ReadField's result is converted on assignment to Long, Integer, String or Decimal,
            ' depending on each property's type.
            TaxZoneID = ReadField(reader, "TaxZoneID")
            ExportEntityID = ReadField(reader, "ExportEntityID")
            AccSystemID = ReadField(reader, "AccSystemID")
            ItemMappingLevel = ReadField(reader, "ItemMappingLevel")
            ItemMappingID = ReadField(reader, "ItemMappingID")
            TaxZoneDesc = ReadField(reader, "TaxZoneDesc")
            AccountName = ReadField(reader, "AccountName")
            AccountNumber = ReadField(reader, "AccountNumber")
            TaxTypeID = ReadField(reader, "TaxTypeID")
            TaxRate = ReadField(reader, "TaxRate")
            TaxMappingTypeID = ReadField(reader, "TaxMappingTypeID")
        End Sub

    End Class

    ''' <summary>
    ''' Kept in the same file as TaxZone; it only collects TaxZone rows.
    ''' </summary>
    Public Class TaxZoneList
        Inherits List(Of TaxZone)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Passes includeLinkedObjectData on to each TaxZone and stops when Read returns False, so
        ''' an empty result gives an empty list.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            While reader.Read()
                Add(New TaxZone(reader, includeLinkedObjectData))
            End While
        End Sub

    End Class

End Namespace
