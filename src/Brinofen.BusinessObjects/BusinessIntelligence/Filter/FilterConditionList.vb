Namespace Global.Brinofen.BusinessObjects.BusinessIntelligence.Filter

    Public Class FilterConditionList
        Inherits List(Of FilterCondition)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Builds one FilterCondition per row, in reader order, passing includeLinkedObjectData on
        ''' to each; a reader with no rows gives an empty list.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            While reader.Read()
                Add(New FilterCondition(reader, includeLinkedObjectData))
            End While
        End Sub

    End Class

End Namespace
