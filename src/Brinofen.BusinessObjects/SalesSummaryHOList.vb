Namespace Global.Brinofen.BusinessObjects

    Public Class SalesSummaryHO


        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
        End Sub

    End Class

    Public Class SalesSummaryHOList
        Inherits List(Of SalesSummaryHO)

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            While reader.Read()
                Add(New SalesSummaryHO(reader, includeLinkedObjectData))
            End While
        End Sub

    End Class

End Namespace
