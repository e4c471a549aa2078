Namespace Global.Brinofen.BusinessObjects.ExportAndImports

    ''' <summary>
    ''' Names one way a tax zone can be mapped and links it to a TaxMappingTypeID.
    ''' </summary>
    Public Class TaxZoneMappingType

        Public Property TaxZoneMappingTypeID As Integer
        Public Property TaxZoneMappingType As String
        Public Property TaxZoneDesc As String
        Public Property TaxMappingTypeID As Long

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Four columns with the same names are read through ReadField, and each result is
        ''' converted on assignment to its property's type.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            TaxZoneMappingTypeID = ReadField(reader, "TaxZoneMappingTypeID")
            TaxZoneMappingType = ReadField(reader, "TaxZoneMappingType")
            TaxZoneDesc = ReadField(reader, "TaxZoneDesc")
            TaxMappingTypeID = ReadField(reader, "TaxMappingTypeID")
        End Sub

    End Class

    Public Class TaxZoneMappingTypeList
        Inherits List(Of TaxZoneMappingType)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads to the end of the reader, adding one TaxZoneMappingType for each row and passing
        ''' the flag on to each.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            While reader.Read()
                Add(New TaxZoneMappingType(reader, includeLinkedObjectData))
            End While
        End Sub

    End Class

End Namespace
