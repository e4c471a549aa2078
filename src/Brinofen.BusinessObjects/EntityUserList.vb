Namespace Global.Brinofen.BusinessObjects

    Public Class EntityUserList
        Inherits List(Of EntityUser)


        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader)
            While reader.Read()
                Add(New EntityUser(reader))
            End While
        End Sub

    End Class

End Namespace
