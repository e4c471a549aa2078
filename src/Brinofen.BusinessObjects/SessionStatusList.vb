Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Builds one SessionStatus per reader row, in order, until Read returns False. An empty result
    ''' gives an empty list.
    ''' </summary>
    Public Class SessionStatusList
        Inherits List(Of SessionStatus)

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            While reader.Read()
                Add(New SessionStatus(reader, includeLinkedObjectData))
            End While
        End Sub

    End Class

End Namespace
