Namespace Global.Brinofen.BusinessObjects.BaseSystem.Forms

    Public Class EntityDateFormStructuredDataList
        Inherits List(Of EntityDateFormStructuredData)


        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            While reader.Read()
                ' Passes the same includeLinkedObjectData value to every item it builds, one item
                ' per row, leaving the reader open after the last row.
                Add(New EntityDateFormStructuredData(reader, includeLinkedObjectData))
            End While
        End Sub

    End Class

End Namespace
