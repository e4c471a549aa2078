' Holds the placeholder database name that marks messages before assignment.
Namespace BaseSystem.Queues

    Public Class MxMessageConstants
        Public Const UnknownDatabase As String = "Unknown"
    End Class

End Namespace
