Namespace Global.Brinofen.BusinessObjects

    <Serializable()>
    Public Class CheckedListDetailList
        Inherits List(Of CheckedListDetail)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Each Read moves to the next row before CheckedListDetail reads it through its
        ''' IDataRecord constructor, so the list holds one item per row.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader)
            While reader.Read()
                Add(New CheckedListDetail(reader))
            End While
        End Sub
    End Class

End Namespace
