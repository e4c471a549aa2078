Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' A list of ApplicationEntity objects built from a reader, one per row, reading until Read
    ''' returns False.
    ''' </summary>
    <Serializable()>
    Public Class ApplicationEntityCollection
        Inherits List(Of ApplicationEntity)

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader)
            While reader.Read()
                Add(New ApplicationEntity(reader))
            End While
        End Sub
    End Class

End Namespace
