Namespace Global.Brinofen.BusinessObjects

    Public Class TransactionStatusList
        Inherits List(Of TransactionStatus)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Adds one TransactionStatus per remaining row, in reader order. An empty result gives an
        ''' empty list, and the reader stays open.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            While reader.Read()
                Add(New TransactionStatus(reader, includeLinkedObjectData))
            End While
        End Sub

    End Class

End Namespace
