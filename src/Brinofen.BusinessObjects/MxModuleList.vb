Namespace Global.Brinofen.BusinessObjects

    Public Class MxModuleList
        Inherits List(Of MxModule)


        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader)
            While reader.Read()
                Add(New MxModule(reader))
            End While
        End Sub

    End Class

End Namespace
