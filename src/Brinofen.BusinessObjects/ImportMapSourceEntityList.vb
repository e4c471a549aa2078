Namespace Global.Brinofen.BusinessObjects

    Public Class ImportMapSourceEntityList
        Inherits List(Of ImportMapSourceEntity)


        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader)
            While reader.Read()
                Add(New ImportMapSourceEntity(reader))
            End While
        End Sub

    End Class

End Namespace
