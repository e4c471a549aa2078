Namespace Global.Brinofen.BusinessObjects

    Public Class DailyProductMixList
        Inherits List(Of DailyProductMix)


        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader)
            While reader.Read()
                Add(New DailyProductMix(reader))
            End While
        End Sub

    End Class

End Namespace
