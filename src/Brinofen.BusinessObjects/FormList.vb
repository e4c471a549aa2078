Namespace Global.Brinofen.BusinessObjects

    Public Class FormList
        Inherits List(Of Form)


        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader)
            While reader.Read()
                Add(New Form(reader))
            End While
        End Sub

    End Class

End Namespace
