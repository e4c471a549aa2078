''' <summary>
''' Maps Long keys to Boolean flags and carries a SchemeFlagID, fixed at construction and exposed
''' read-only.
''' </summary>
Public Class FlagDictionary
    Inherits Dictionary(Of Long, Boolean)

    Private _schemeFlagID As Long

    Public ReadOnly Property SchemeFlagID() As Long
        Get
            Return _schemeFlagID
        End Get
    End Property

    Public Sub New(ByVal schemeFlagID As Long)
        _schemeFlagID = schemeFlagID
    End Sub

End Class
