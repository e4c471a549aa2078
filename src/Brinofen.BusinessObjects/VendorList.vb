Namespace Global.Brinofen.BusinessObjects

    Public Class VendorList
        Inherits List(Of Vendor)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Builds one Vendor for each remaining row, in reader order. An empty result leaves the
        ''' list empty, and the reader stays open.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            While reader.Read()
                Add(New Vendor(reader, includeLinkedObjectData))
            End While
        End Sub

    End Class

End Namespace
