Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' The user that work on this thread runs as: the user the host set for the request or task, or else
    ''' the System user (UserName "System", UserID 0), which the audit recognises by those two values.
    ''' </summary>
    Public NotInheritable Class MxProfile

        <ThreadStatic()> Private Shared _currentUser As BusinessUser

        Private Sub New()
        End Sub

        Public Shared Property CurrentUser As BusinessUser
            Get
                Return _currentUser
            End Get
            Set(value As BusinessUser)
                _currentUser = value
            End Set
        End Property

        Public Shared ReadOnly Property CurrentOrSystemUser As BusinessUser
            Get
                If _currentUser IsNot Nothing Then Return _currentUser
                Return New BusinessUser With {.UserID = 0, .UserName = "System", .FullName = "System"}
            End Get
        End Property

    End Class

End Namespace
