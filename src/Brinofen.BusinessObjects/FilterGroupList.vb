Namespace Global.Brinofen.BusinessObjects

    Public Class FilterGroupList
        Inherits List(Of FilterGroup)


        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader)
            While reader.Read()
                Add(New FilterGroup(reader))
            End While
        End Sub

    End Class

End Namespace
