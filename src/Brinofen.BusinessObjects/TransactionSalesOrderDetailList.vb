Namespace Global.Brinofen.BusinessObjects

    Public Class TransactionSalesOrderDetailList
        Inherits List(Of TransactionSalesOrderDetail)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Adds one TransactionSalesOrderDetail per remaining row, in reader order, and passes
        ''' includeLinkedObjectData through. An empty result leaves the list empty.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            While reader.Read()
                Add(New TransactionSalesOrderDetail(reader, includeLinkedObjectData))
            End While
        End Sub

    End Class

End Namespace
