Namespace Global.Brinofen.BusinessObjects

    Public Class SalesItemProductMix


        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
        End Sub

    End Class

    Public Class SalesItemProductMixList
        Inherits List(Of SalesItemProductMix)

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            While reader.Read()
                Add(New SalesItemProductMix(reader, includeLinkedObjectData))
            End While
        End Sub

    End Class

End Namespace
