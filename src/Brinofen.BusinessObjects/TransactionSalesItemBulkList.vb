Namespace Global.Brinofen.BusinessObjects

    ''' <summary>A transaction sales item row as read, column for column, for copying in bulk.</summary>
    Public Class TransactionSalesItemBulk

        Public Property Values As Object()

        Public Sub New(ByVal reader As IDataReader)
            Values = New Object(reader.FieldCount - 1) {}
            reader.GetValues(Values)
        End Sub

    End Class

    ''' <summary>Transaction sales item rows read from one result, handed back as a reader with the same columns.</summary>
    Public Class TransactionSalesItemBulkList
        Inherits List(Of TransactionSalesItemBulk)

        Private ReadOnly _columns As New DataTable()

        Public Sub New(ByVal reader As IDataReader)
            ' a decimal column of a DataTable carries no scale, which a table-valued parameter would take as 0: those travel as Double
            For i As Integer = 0 To reader.FieldCount - 1
                _columns.Columns.Add(reader.GetName(i), If(reader.GetFieldType(i) Is GetType(Decimal), GetType(Double), reader.GetFieldType(i)))
            Next
            While reader.Read()
                Add(New TransactionSalesItemBulk(reader))
            End While
        End Sub

        Public Function CreateReader() As IDataReader
            Dim table As DataTable = _columns.Clone()
            For Each item As TransactionSalesItemBulk In Me
                table.Rows.Add(item.Values)
            Next
            Return table.CreateDataReader()
        End Function

    End Class

End Namespace
