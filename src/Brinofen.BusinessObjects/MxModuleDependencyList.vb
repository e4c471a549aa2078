Namespace Global.Brinofen.BusinessObjects

    Public Class MxModuleDependencyList
        Inherits List(Of MxModuleDependency)


        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader)
            While reader.Read()
                Add(New MxModuleDependency(reader))
            End While
        End Sub

    End Class

End Namespace
