Namespace Global.Brinofen.BusinessObjects

    Public Class EntityMxModuleList
        Inherits List(Of EntityMxModule)


        Public Sub New()
        End Sub

        ''' <summary>
        ''' Calls Read until it returns False, building one EntityMxModule per record with the same
        ''' includeLinkedObjectData value.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            While reader.Read()
                Add(New EntityMxModule(reader, includeLinkedObjectData))
            End While
        End Sub

    End Class

End Namespace
