Namespace Global.Brinofen.BusinessObjects

    Public Class ExportEntityAccSystemList
        Inherits List(Of ExportEntityAccSystem)


        Public Sub New()
        End Sub

        ''' <summary>
        ''' Adds one ExportEntityAccSystem for each row until Read returns False, leaving the list
        ''' empty when there are no rows.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader)
            While reader.Read()
                Add(New ExportEntityAccSystem(reader))
            End While
        End Sub

    End Class

End Namespace
