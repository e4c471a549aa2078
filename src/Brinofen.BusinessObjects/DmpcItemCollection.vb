Namespace Global.Brinofen.BusinessObjects

    Public Class DmpcItemCollection
        Inherits List(Of DmpcItem)


        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader)
            While reader.Read()
                Add(New DmpcItem(reader))
            End While
        End Sub

    End Class

End Namespace
