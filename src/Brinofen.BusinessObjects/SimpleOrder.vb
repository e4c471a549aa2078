Namespace Global.Brinofen.BusinessObjects

    Public Class SimpleOrder

        Public Const NOT_SAVED As Short = 0

        Public Property Id As Long
        Public Property InvoiceNumber As String

        Public Sub New()
        End Sub

    End Class

End Namespace
