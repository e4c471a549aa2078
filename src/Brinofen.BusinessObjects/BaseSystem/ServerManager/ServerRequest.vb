Namespace Global.Brinofen.BusinessObjects.BaseSystem.ServerManager

    ''' <summary>
    ''' Carries one request's entity, user and up to ten text parameters.
    ''' </summary>
    Public Class ServerRequest

        Public Property EntityID As Long
        Public Property RequestID As String
        Public Property SessionUserID As String
        Public Property SessionUserName As String
        ''' <summary>
        ''' Ten untyped string slots with no fixed meaning in this class; each stays Nothing until a
        ''' caller sets it.
        ''' </summary>
        Public Property Parameter1 As String
        Public Property Parameter2 As String
        Public Property Parameter3 As String
        Public Property Parameter4 As String
        Public Property Parameter5 As String
        Public Property Parameter6 As String
        Public Property Parameter7 As String
        Public Property Parameter8 As String
        Public Property Parameter9 As String
        Public Property Parameter10 As String

        Public Sub New()
        End Sub

    End Class

End Namespace
