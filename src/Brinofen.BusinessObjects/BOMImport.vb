Namespace Global.Brinofen.BusinessObjects

    ''' <summary>The bill of materials part of a recipe import record: its components and the record's hash.</summary>
    <Serializable()>
    Public Class BOMImport

        Public Property RecordNumber As Integer
        Public Property RecordHash As String
        Public Property BOMItems As New List(Of BOMItemImport)

    End Class

End Namespace
