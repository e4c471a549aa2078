Namespace Global.Brinofen.BusinessObjects

    ''' <summary>The bill of materials part of a recipe import record: its components and the record's hash.</summary>
    <Serializable()>
    Public Class BOMImport

        Public Property RecordNumber As Integer
        Public Property RecordHash As String
        Public Property BOMItems As New List(Of BOMItemImport)

        ''' <summary>Read from a recipe record's fields; BOMItems is a nested list of records.</summary>
        Public Sub New(ByVal values As IDictionary)
            RecordHash = TryCast(If(values.Contains("RecordHash"), values("RecordHash"), Nothing), String)
            Dim items = TryCast(If(values.Contains("BOMItems"), values("BOMItems"), Nothing), List(Of Dictionary(Of String, Object)))
            If items IsNot Nothing Then BOMItems.AddRange(items.Select(Function(v) New BOMItemImport(v)))
        End Sub

    End Class

End Namespace
