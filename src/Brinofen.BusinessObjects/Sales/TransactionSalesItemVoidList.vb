Namespace Global.Brinofen.BusinessObjects.Sales

    Public Class TransactionSalesItemVoid


        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
        End Sub

    End Class

    Public Class TransactionSalesItemVoidList
        Inherits List(Of TransactionSalesItemVoid)

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            While reader.Read()
                Add(New TransactionSalesItemVoid(reader, includeLinkedObjectData))
            End While
        End Sub

    End Class

End Namespace
