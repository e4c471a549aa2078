Namespace Global.Brinofen.BusinessObjects

    ''' <summary>The combo part of a recipe import record: its sales items and the record's hash.</summary>
    <Serializable()>
    Public Class ComboImport

        ''' <summary>
        ''' The recipe import record this combo came from, held only so that RecordNumber can report
        ''' that record's number.
        ''' </summary>
        Private ReadOnly _record As RecipeImport

        Public Property RecordHash As String
        Public Property ComboItems As New List(Of ComboItemImport)

        Public ReadOnly Property RecordNumber As Integer
            Get
                Return _record.RecordNumber
            End Get
        End Property

        ''' <summary>
        ''' Wraps each dictionary as one ComboItemImport, in the given order, so an empty list
        ''' leaves ComboItems empty. Select is called on items directly, so items must not be
        ''' Nothing.
        ''' </summary>
        Public Sub New(ByVal record As RecipeImport, ByVal recordHash As String, ByVal items As List(Of Dictionary(Of String, Object)))
            _record = record
            Me.RecordHash = recordHash
            ComboItems.AddRange(items.Select(Function(x) New ComboItemImport(x)))
        End Sub

    End Class

End Namespace
