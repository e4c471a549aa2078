Namespace Global.Brinofen.BusinessObjects

    Public Class TransactionSalesItemProductMix


        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
        End Sub

        Public Sub New(ByVal row As DataRow, Optional ByVal includeLinkedObjectData As Boolean = False)
        End Sub

    End Class

End Namespace
