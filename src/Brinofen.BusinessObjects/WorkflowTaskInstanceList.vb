Namespace Global.Brinofen.BusinessObjects

    Public Class WorkflowTaskInstanceList
        Inherits List(Of WorkflowTaskInstance)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Calls Read until it returns False, so it consumes every remaining row and leaves the
        ''' reader at its end, unclosed.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            While reader.Read()
                Add(New WorkflowTaskInstance(reader, includeLinkedObjectData))
            End While
        End Sub

    End Class

End Namespace
