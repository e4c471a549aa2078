Namespace Global.Brinofen.BusinessObjects

    Public Class TransactionServiceTimeList
        Inherits List(Of TransactionServiceTime)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Adds one TransactionServiceTime per remaining row, in reader order. An empty result
        ''' gives an empty list, and the reader is left open.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            While reader.Read()
                Add(New TransactionServiceTime(reader, includeLinkedObjectData))
            End While
        End Sub

    End Class

End Namespace
