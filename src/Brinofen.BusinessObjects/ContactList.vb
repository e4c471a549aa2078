Namespace Global.Brinofen.BusinessObjects

    <Serializable()>
    Public Class ContactList
        Inherits List(Of Contact)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Adds one Contact per remaining row of the reader, in read order. An empty reader gives
        ''' an empty list.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader)
            While reader.Read()
                Add(New Contact(reader))
            End While
        End Sub
    End Class

End Namespace
