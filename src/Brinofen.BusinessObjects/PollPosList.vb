Namespace Global.Brinofen.BusinessObjects

    Public Class PollPosList
        Inherits List(Of PollPos)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Adds one PollPos per reader row, in order, handing includeLinkedObjectData to each. An
        ''' empty reader gives an empty list.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            While reader.Read()
                Add(New PollPos(reader, includeLinkedObjectData))
            End While
        End Sub

    End Class

End Namespace
