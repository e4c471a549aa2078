Namespace Global.Brinofen.BusinessObjects

    Public Class GroupUserList
        Inherits List(Of GroupUser)


        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader)
            ' One GroupUser per row until Read returns False; an empty result gives an empty list.
            While reader.Read()
                Add(New GroupUser(reader))
            End While
        End Sub

    End Class

End Namespace
