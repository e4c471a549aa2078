Namespace Global.Brinofen.BusinessObjects

    Public Class VendorPricingImportDetails


        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
        End Sub

    End Class

    Public Class VendorPricingImportDetailsList
        Inherits List(Of VendorPricingImportDetails)

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            While reader.Read()
                Add(New VendorPricingImportDetails(reader, includeLinkedObjectData))
            End While
        End Sub

    End Class

End Namespace
