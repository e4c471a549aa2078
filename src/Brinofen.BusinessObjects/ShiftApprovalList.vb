Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Builds one ShiftApproval per reader row, in order, until Read returns False. An empty result
    ''' gives an empty list.
    ''' </summary>
    Public Class ShiftApprovalList
        Inherits List(Of ShiftApproval)

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            While reader.Read()
                Add(New ShiftApproval(reader, includeLinkedObjectData))
            End While
        End Sub

    End Class

End Namespace
