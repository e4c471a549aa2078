Namespace Global.Brinofen.BusinessObjects

    ''' <summary>A message of a given kind raised while processing, e.g. an import record's validation error.</summary>
    <Serializable()>
    Public Class MxEvent

        ''' <summary>ErrorEvent and ErrorType are other names of Error.</summary>
        Public Enum EventType
            Information
            Notice
            Warning
            Validation
            MultiSelect
            [Error]
            ErrorEvent = [Error]
            ErrorType = [Error]
            Failure
        End Enum

        ''' <summary>The process an audited event belongs to.</summary>
        Public Enum EventProcess
            Import
        End Enum

        Public Property Type As EventType
        Public Property Text As String

        ''' <summary>The kind of the event as it heads the event's line in a message.</summary>
        Public ReadOnly Property EventTypePrefix As String
            Get
                Return If(Type = EventType.Error, "Error", Type.ToString())
            End Get
        End Property

        Public Sub New()
        End Sub

        Public Sub New(ByVal type As EventType, ByVal text As String)
            Me.Type = type
            Me.Text = text
        End Sub

    End Class

End Namespace
