Namespace Global.Brinofen.BusinessObjects

    Public Class VendorDistributionType

        Public Property VendorDistributionTypeID As Long
        Public Property VendorDistributionType As String

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Fills the ID and the type text from the current row by column name through ReadField,
        ''' without advancing the reader.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            VendorDistributionTypeID = ReadField(reader, "VendorDistributionTypeID")
            VendorDistributionType = ReadField(reader, "VendorDistributionType")
        End Sub

    End Class

End Namespace
