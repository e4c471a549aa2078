Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Builds one SimpleOrderReceive per reader row until Read returns False, so a reader with no
    ''' rows gives an empty list.
    ''' </summary>
    Public Class SimpleOrderReceiveList
        Inherits List(Of SimpleOrderReceive)

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            While reader.Read()
                Add(New SimpleOrderReceive(reader, includeLinkedObjectData))
            End While
        End Sub

    End Class

End Namespace
