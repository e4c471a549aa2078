Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Builds one ServiceMethodTask per reader row until Read returns False, so a reader with no
    ''' rows gives an empty list.
    ''' </summary>
    Public Class ServiceMethodTaskList
        Inherits List(Of ServiceMethodTask)

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            While reader.Read()
                Add(New ServiceMethodTask(reader, includeLinkedObjectData))
            End While
        End Sub

    End Class

End Namespace
