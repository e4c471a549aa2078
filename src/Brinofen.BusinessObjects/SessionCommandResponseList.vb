Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Turns each row of a reader into a SessionCommandResponse, in order, until Read returns
    ''' False, passing includeLinkedObjectData through.
    ''' </summary>
    Public Class SessionCommandResponseList
        Inherits List(Of SessionCommandResponse)

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            While reader.Read()
                Add(New SessionCommandResponse(reader, includeLinkedObjectData))
            End While
        End Sub

    End Class

End Namespace
