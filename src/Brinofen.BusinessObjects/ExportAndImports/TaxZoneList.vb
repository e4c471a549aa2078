Namespace Global.Brinofen.BusinessObjects.ExportAndImports

    Public Class TaxZone


        Public Sub New()
        End Sub

    End Class

    Public Class TaxZoneList
        Inherits List(Of TaxZone)

        Public Sub New()
        End Sub

    End Class

End Namespace
