Namespace Global.Brinofen.BusinessObjects

    ''' <summary>The combo part of a recipe import record: its sales items and the record's hash.</summary>
    <Serializable()>
    Public Class ComboImport

        Public Property RecordNumber As Integer
        Public Property RecordHash As String
        Public Property ComboItems As New List(Of ComboItemImport)

    End Class

End Namespace
