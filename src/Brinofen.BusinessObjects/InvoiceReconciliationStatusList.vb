Namespace Global.Brinofen.BusinessObjects

    Public Class InvoiceReconciliationStatusList
        Inherits List(Of InvoiceReconciliationStatus)


        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads every remaining row into an InvoiceReconciliationStatus and leaves the reader at
        ''' its end; a result with no rows gives an empty list.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader)
            While reader.Read()
                Add(New InvoiceReconciliationStatus(reader))
            End While
        End Sub

    End Class

End Namespace
