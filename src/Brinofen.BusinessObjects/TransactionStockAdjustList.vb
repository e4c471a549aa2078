Namespace Global.Brinofen.BusinessObjects

    Public Class TransactionStockAdjust


        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
        End Sub

    End Class

    Public Class TransactionStockAdjustList
        Inherits List(Of TransactionStockAdjust)

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            While reader.Read()
                Add(New TransactionStockAdjust(reader, includeLinkedObjectData))
            End While
        End Sub

    End Class

End Namespace
