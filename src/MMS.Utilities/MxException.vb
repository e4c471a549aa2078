Namespace Global.MMS.Utilities

    ''' <summary>The older name of RENVATEC.Utilities.MxException.</summary>
    Public Class MxException
        Inherits RENVATEC.Utilities.MxException

        Public Sub New(ByVal message As String)
            ' Passes the message unchanged to the base type.
            MyBase.New(message)
        End Sub

        Public Sub New(ByVal message As String, ByVal innerException As Exception)
            ' Keeps innerException as the cause, so the first failure and its stack stay reachable
            ' through InnerException.
            MyBase.New(message, innerException)
        End Sub
    End Class

End Namespace
