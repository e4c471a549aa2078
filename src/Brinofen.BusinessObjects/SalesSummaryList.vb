Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Builds a list of SalesSummary objects from a data reader, one per row in the reader's order,
    ''' or starts empty through the parameterless constructor.
    ''' </summary>
    Public Class SalesSummaryList
        Inherits List(Of SalesSummary)

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            While reader.Read()
                Add(New SalesSummary(reader, includeLinkedObjectData))
            End While
        End Sub

    End Class

End Namespace
