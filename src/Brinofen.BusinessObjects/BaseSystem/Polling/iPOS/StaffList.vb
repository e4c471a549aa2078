Namespace Global.Brinofen.BusinessObjects.BaseSystem.Polling.iPOS

    Public Class StaffList
        Inherits List(Of Staff)

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            While reader.Read()
                ' Builds one Staff per row until Read returns False, forwarding
                ' includeLinkedObjectData; an empty result gives an empty list.
                Add(New Staff(reader, includeLinkedObjectData))
            End While
        End Sub

    End Class

End Namespace
