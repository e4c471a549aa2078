Namespace Global.Brinofen.BusinessObjects

    Public Class EntityMxModuleList
        Inherits List(Of EntityMxModule)


        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader)
            While reader.Read()
                Add(New EntityMxModule(reader))
            End While
        End Sub

    End Class

End Namespace
