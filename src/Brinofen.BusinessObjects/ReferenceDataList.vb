Namespace Global.Brinofen.BusinessObjects

    Public Class ReferenceDataList
        Inherits List(Of ReferenceData)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Calls Read before each item, so every remaining row becomes one ReferenceData, and
        ''' includeLinkedObjectData is passed to each.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            While reader.Read()
                Add(New ReferenceData(reader, includeLinkedObjectData))
            End While
        End Sub

    End Class

End Namespace
