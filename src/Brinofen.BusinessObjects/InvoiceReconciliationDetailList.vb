Namespace Global.Brinofen.BusinessObjects

    Public Class InvoiceReconciliationDetailList
        Inherits List(Of InvoiceReconciliationDetail)


        Public Sub New()
        End Sub

        ''' <summary>
        ''' Advances the reader through every remaining row, creating one
        ''' InvoiceReconciliationDetail per row. An empty result set yields an empty list, and the
        ''' reader is left at its end.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader)
            While reader.Read()
                Add(New InvoiceReconciliationDetail(reader))
            End While
        End Sub

    End Class

End Namespace
