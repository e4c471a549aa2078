Namespace Global.Brinofen.BusinessObjects

    ''' <summary>The entities a user may work at; one of them can be the user's default.</summary>
    Public Class EntityUserList
        Inherits List(Of EntityUser)

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader)
            While reader.Read()
                Add(New EntityUser(reader))
            End While
        End Sub

        ''' <summary>The user's default entity, or Nothing when none is marked default.</summary>
        Public Function GetDefaultEntityID() As Long?
            Dim defaultUser As EntityUser = Find(Function(u) u.IsDefault)
            If defaultUser Is Nothing Then Return Nothing
            Return defaultUser.EntityID
        End Function

    End Class

End Namespace
