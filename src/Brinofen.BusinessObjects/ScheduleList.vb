Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Builds a list with one Schedule per row a data reader yields, in the reader's order, and
    ''' passes includeLinkedObjectData to each.
    ''' </summary>
    Public Class ScheduleList
        Inherits List(Of Schedule)

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            While reader.Read()
                Add(New Schedule(reader, includeLinkedObjectData))
            End While
        End Sub

    End Class

End Namespace
