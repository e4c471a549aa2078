Namespace Global.Brinofen.BusinessObjects.ExportAndImports

    Public Class TaxZoneMappingType


        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
        End Sub

    End Class

    Public Class TaxZoneMappingTypeList
        Inherits List(Of TaxZoneMappingType)

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            While reader.Read()
                Add(New TaxZoneMappingType(reader, includeLinkedObjectData))
            End While
        End Sub

    End Class

End Namespace
