Namespace Global.Brinofen.BusinessObjects

    Public Class WorkflowTasksZonesList
        Inherits List(Of WorkflowTasksZones)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads rows until the reader is exhausted; a ZoneID or TaskID may appear in many entries,
        ''' since nothing removes repeats.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            While reader.Read()
                Add(New WorkflowTasksZones(reader, includeLinkedObjectData))
            End While
        End Sub

    End Class

End Namespace
