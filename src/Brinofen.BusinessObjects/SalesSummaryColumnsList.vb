Namespace Global.Brinofen.BusinessObjects

    Public Class SalesSummaryColumns


        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
        End Sub

    End Class

    Public Class SalesSummaryColumnsList
        Inherits List(Of SalesSummaryColumns)

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            While reader.Read()
                Add(New SalesSummaryColumns(reader, includeLinkedObjectData))
            End While
        End Sub

    End Class

End Namespace
