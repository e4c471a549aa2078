Namespace Global.Brinofen.BusinessObjects.ExportAndImports

    Public Class TaxZoneMappingType


        Public Sub New()
        End Sub

    End Class

    Public Class TaxZoneMappingTypeList
        Inherits List(Of TaxZoneMappingType)

        Public Sub New()
        End Sub

    End Class

End Namespace
