Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Builds a list of Alert objects from a reader, one per row, until the reader runs out.
    ''' </summary>
    <Serializable()>
    Public Class AlertList
        Inherits List(Of Alert)

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader)
            While reader.Read()
                Add(New Alert(reader))
            End While
        End Sub
    End Class

End Namespace
