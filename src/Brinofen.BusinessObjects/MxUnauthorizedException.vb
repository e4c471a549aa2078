Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Thrown when the current user is not allowed to do what was asked (the service wrappers throw
    ''' it after a failed permission check).
    ''' </summary>
    <Serializable()>
    Public Class MxUnauthorizedException
        Inherits Exception

        Public Sub New()
            MyBase.New("The current user is not authorized to perform this operation.")
        End Sub

        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub

        Public Sub New(ByVal message As String, ByVal innerException As Exception)
            MyBase.New(message, innerException)
        End Sub

        Protected Sub New(ByVal info As Runtime.Serialization.SerializationInfo, ByVal context As Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub

    End Class

End Namespace
