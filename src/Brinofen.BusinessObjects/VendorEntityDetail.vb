Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Ties a vendor to an entity, with the territory, local ID and distribution type for that
    ''' pairing.
    ''' </summary>
    Public Class VendorEntityDetail

        Public Property VendorEntityDetailID As Long
        Public Property VendorID As Long
        Public Property EntityID As Long
        Public Property Territory As String
        Public Property LocalID As Integer
        ''' <summary>
        ''' An Integer value, not a VendorDistributionType object.
        ''' </summary>
        Public Property DistributionType As Integer
        Public Property Active As Boolean

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Fills each property from the current row by column name through ReadField, and nothing
        ''' here advances the reader.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            VendorEntityDetailID = ReadField(reader, "VendorEntityDetailID")
            VendorID = ReadField(reader, "VendorID")
            EntityID = ReadField(reader, "EntityID")
            Territory = ReadField(reader, "Territory")
            LocalID = ReadField(reader, "LocalID")
            DistributionType = ReadField(reader, "DistributionType")
            Active = ReadField(reader, "Active")
        End Sub

    End Class

End Namespace
