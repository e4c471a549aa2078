Namespace Global.Brinofen.BusinessObjects

    Public Class TransactionManagerShiftTotalList
        Inherits List(Of TransactionManagerShiftTotal)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads the reader to its end, building one TransactionManagerShiftTotal per row in order
        ''' and passing includeLinkedObjectData through unchanged. Zero rows give an empty list.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            While reader.Read()
                Add(New TransactionManagerShiftTotal(reader, includeLinkedObjectData))
            End While
        End Sub

    End Class

End Namespace
