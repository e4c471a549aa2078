Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Holds a list of ItemSubGroup with one entry per reader row.
    ''' </summary>
    Public Class ItemSubGroupList
        Inherits List(Of ItemSubGroup)


        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            ' Passes includeLinkedObjectData on to each sub group. The reader is read to its end
            ' and left open.
            While reader.Read()
                Add(New ItemSubGroup(reader, includeLinkedObjectData))
            End While
        End Sub

    End Class

End Namespace
