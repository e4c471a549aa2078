Namespace Global.Brinofen.BusinessObjects

    Public Class TransactionSalesItemBulk


        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
        End Sub

    End Class

    Public Class TransactionSalesItemBulkList
        Inherits List(Of TransactionSalesItemBulk)

        Public Property CreateReader As String

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            While reader.Read()
                Add(New TransactionSalesItemBulk(reader, includeLinkedObjectData))
            End While
        End Sub

    End Class

End Namespace
