Namespace Global.Brinofen.BusinessObjects

    ''' <summary>The combo part of a recipe import record: its sales items and the record's hash.</summary>
    <Serializable()>
    Public Class ComboImport

        Public Property RecordNumber As Integer
        Public Property RecordHash As String
        Public Property ComboItems As New List(Of ComboItemImport)

        ''' <summary>Read from a recipe record's fields; ComboItems is a nested list of records.</summary>
        Public Sub New(ByVal values As IDictionary)
            RecordHash = TryCast(If(values.Contains("RecordHash"), values("RecordHash"), Nothing), String)
            Dim items = TryCast(If(values.Contains("ComboItems"), values("ComboItems"), Nothing), List(Of Dictionary(Of String, Object)))
            If items IsNot Nothing Then ComboItems.AddRange(items.Select(Function(v) New ComboItemImport(v)))
        End Sub

    End Class

End Namespace
