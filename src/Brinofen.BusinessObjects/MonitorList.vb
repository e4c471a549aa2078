Namespace Global.Brinofen.BusinessObjects

    Public Class MonitorList
        Inherits List(Of Monitor)


        Public Sub New()
        End Sub

        ''' <summary>
        ''' One Monitor per row until Read returns False; no rows means an empty list.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader)
            While reader.Read()
                Add(New Monitor(reader))
            End While
        End Sub

    End Class

End Namespace
