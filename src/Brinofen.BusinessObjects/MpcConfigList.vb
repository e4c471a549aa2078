Namespace Global.Brinofen.BusinessObjects

    Public Class MpcConfigList
        Inherits List(Of MpcConfig)


        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader)
            While reader.Read()
                Add(New MpcConfig(reader))
            End While
        End Sub

    End Class

End Namespace
