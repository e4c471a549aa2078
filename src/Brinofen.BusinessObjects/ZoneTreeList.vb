Namespace Global.Brinofen.BusinessObjects

    Public Class ZoneTree


        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
        End Sub

    End Class

    Public Class ZoneTreeList
        Inherits List(Of ZoneTree)

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            While reader.Read()
                Add(New ZoneTree(reader, includeLinkedObjectData))
            End While
        End Sub

    End Class

End Namespace
