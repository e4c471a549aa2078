Namespace Global.Brinofen.[Shared].Contracts

    ''' <summary>A message from or for the mobile clients; a subclass carries its payload and does the work.</summary>
    <Serializable()>
    Public MustInherit Class MobileMessage
        Inherits Brinofen.MessageQueuing.CompressableMessage

        Public Overrides ReadOnly Property MessageTypeDescription As String
            Get
                Return "Mobile"
            End Get
        End Property

    End Class

End Namespace
