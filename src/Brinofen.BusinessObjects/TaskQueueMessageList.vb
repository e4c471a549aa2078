Namespace Global.Brinofen.BusinessObjects

    <Serializable()>
    Public Class TaskQueueMessageList
        Inherits List(Of TaskQueueMessage)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Calls Read before each row and adds one TaskQueueMessage per row, in order. An empty
        ''' reader gives an empty list.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            While reader.Read()
                Add(New TaskQueueMessage(reader, includeLinkedObjectData))
            End While
        End Sub

    End Class

End Namespace
