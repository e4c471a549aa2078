Namespace Global.Brinofen.BusinessObjects.BusinessIntelligence.Filter

    Public Class FilterGroupList
        Inherits List(Of FilterGroup)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Builds one FilterGroup per row, in reader order, passing includeLinkedObjectData on to
        ''' each; no rows give an empty list.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            While reader.Read()
                Add(New FilterGroup(reader, includeLinkedObjectData))
            End While
        End Sub

    End Class

End Namespace
