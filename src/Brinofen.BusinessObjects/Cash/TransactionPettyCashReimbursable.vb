Namespace Global.Brinofen.BusinessObjects.Cash

    Public Class TransactionPettyCashReimbursable


        Public Sub New()
        End Sub

    End Class

End Namespace
