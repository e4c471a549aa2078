Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Builds a list of AccountSystem objects from a reader, one per row, until Read returns False.
    ''' </summary>
    <Serializable()>
    Public Class AccountSystemCollection
        Inherits List(Of AccountSystem)

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader)
            While reader.Read()
                Add(New AccountSystem(reader))
            End While
        End Sub
    End Class

End Namespace
