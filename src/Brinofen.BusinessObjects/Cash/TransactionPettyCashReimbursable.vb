Namespace Global.Brinofen.BusinessObjects.Cash

    ''' <summary>
    ''' Holds only the ID; the constructor leaves it at 0.
    ''' </summary>
    Public Class TransactionPettyCashReimbursable

        Public Property TransactionPettyCashID As Long


        Public Sub New()
        End Sub

    End Class

End Namespace
