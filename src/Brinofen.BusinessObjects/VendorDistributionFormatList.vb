Namespace Global.Brinofen.BusinessObjects

    Public Class VendorDistributionFormatList
        Inherits List(Of VendorDistributionFormat)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Adds one format, with its linked method, per remaining row. The method is built from
        ''' each row rather than read separately.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            While reader.Read()
                Add(New VendorDistributionFormat(reader, includeLinkedObjectData))
            End While
        End Sub

    End Class

End Namespace
