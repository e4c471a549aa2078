Namespace Global.Brinofen.BusinessObjects

    Public Class ReceiveOrderDetailList
        Inherits List(Of ReceiveOrderDetail)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Builds one ReceiveOrderDetail per row, in table order; each detail holds all of the
        ''' table's columns in its Items.
        ''' </summary>
        Public Sub New(ByVal table As DataTable)
            For Each row As DataRow In table.Rows
                Add(New ReceiveOrderDetail(row))
            Next
        End Sub

    End Class

End Namespace
