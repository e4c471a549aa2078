Namespace Global.Brinofen.BusinessObjects

    <Serializable()>
    Public Class CheckedListInstanceDetailList
        Inherits List(Of CheckedListInstanceDetail)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads forward through every remaining row of the reader and adds one
        ''' CheckedListInstanceDetail per row, keeping row order, so the reader ends after its last
        ''' row.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader)
            While reader.Read()
                Add(New CheckedListInstanceDetail(reader))
            End While
        End Sub
    End Class

End Namespace
