Namespace Global.Brinofen.BusinessObjects

    <Serializable()>
    Public Class BomTreeViewList
        Inherits List(Of BomTreeView)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Adds one BomTreeView per row, in reader order, until Read returns False; no rows give an
        ''' empty list.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader)
            While reader.Read()
                Add(New BomTreeView(reader))
            End While
        End Sub
    End Class

End Namespace
