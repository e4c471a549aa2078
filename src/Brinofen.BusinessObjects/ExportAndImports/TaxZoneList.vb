Namespace Global.Brinofen.BusinessObjects.ExportAndImports

    Public Class TaxZone


        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
        End Sub

    End Class

    Public Class TaxZoneList
        Inherits List(Of TaxZone)

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            While reader.Read()
                Add(New TaxZone(reader, includeLinkedObjectData))
            End While
        End Sub

    End Class

End Namespace
