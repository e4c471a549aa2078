Namespace Global.Brinofen.BusinessObjects

    ''' <summary>A message of a given kind raised while processing, e.g. an import record's validation error.</summary>
    <Serializable()>
    Public Class MxEvent

        Public Enum EventType
            Information
            Notice
            Warning
            Validation
            [Error]
            ErrorType = [Error]
            Failure
        End Enum

        Public Property Type As EventType
        Public Property Text As String

        Public Sub New()
        End Sub

        Public Sub New(ByVal type As EventType, ByVal text As String)
            Me.Type = type
            Me.Text = text
        End Sub

    End Class

End Namespace
