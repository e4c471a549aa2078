Namespace Global.Brinofen.BusinessObjects.CashManagement

    Public Class TransactionPettyCashList
        Inherits List(Of TransactionPettyCash)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Builds one TransactionPettyCash per remaining row and passes includeLinkedObjectData
        ''' through. That constructor reads the current row, which is why Read is called first.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            While reader.Read()
                Add(New TransactionPettyCash(reader, includeLinkedObjectData))
            End While
        End Sub

    End Class

End Namespace
