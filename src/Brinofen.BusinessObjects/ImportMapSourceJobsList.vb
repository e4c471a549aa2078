Namespace Global.Brinofen.BusinessObjects

    Public Class ImportMapSourceJobsList
        Inherits List(Of ImportMapSourceJobs)


        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader)
            While reader.Read()
                Add(New ImportMapSourceJobs(reader))
            End While
        End Sub

    End Class

End Namespace
