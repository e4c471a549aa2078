Namespace Global.Brinofen.BusinessObjects

    Public Class ImportMapSourceSystemList
        Inherits List(Of ImportMapSourceSystem)


        Public Sub New()
        End Sub

        ''' <summary>
        ''' Each Read moves to the next row before that row is mapped, so the reader ends past its
        ''' last row.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader)
            While reader.Read()
                Add(New ImportMapSourceSystem(reader))
            End While
        End Sub

    End Class

End Namespace
