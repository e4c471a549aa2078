Namespace Global.Brinofen.BusinessObjects.BaseSystem.Forms

    Public Class EntityDateFormScalarDataList
        Inherits List(Of EntityDateFormScalarData)


        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            While reader.Read()
                ' Forwards includeLinkedObjectData, False unless given, to every item, so all
                ' items in one list are built with the same setting.
                Add(New EntityDateFormScalarData(reader, includeLinkedObjectData))
            End While
        End Sub

    End Class

End Namespace
