Namespace Global.Brinofen.BusinessObjects

    Public Class DirectDebitBatchList
        Inherits List(Of DirectDebitBatch)


        Public Sub New()
        End Sub

        ''' <summary>
        ''' Advances the reader until Read returns False, building one batch per row and passing
        ''' includeLinkedObjectData to each one.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            While reader.Read()
                Add(New DirectDebitBatch(reader, includeLinkedObjectData))
            End While
        End Sub

    End Class

End Namespace
