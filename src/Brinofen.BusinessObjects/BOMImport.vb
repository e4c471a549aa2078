Namespace Global.Brinofen.BusinessObjects

    ''' <summary>The bill of materials part of a recipe import record: its components and the record's hash.</summary>
    <Serializable()>
    Public Class BOMImport

        Private ReadOnly _record As RecipeImport

        Public Property RecordHash As String
        Public Property BOMItems As New List(Of BOMItemImport)

        Public ReadOnly Property RecordNumber As Integer
            Get
                Return _record.RecordNumber
            End Get
        End Property

        Public Sub New(ByVal record As RecipeImport, ByVal recordHash As String, ByVal items As List(Of Dictionary(Of String, Object)))
            _record = record
            Me.RecordHash = recordHash
            BOMItems.AddRange(items.Select(Function(x) New BOMItemImport(x)))
        End Sub

    End Class

End Namespace
