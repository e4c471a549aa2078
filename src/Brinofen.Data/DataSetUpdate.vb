Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Saves the added and changed rows of a table that a data class read, through the procedure
    ''' named for that read (Update_qry...): the read's key parameters plus one parameter per column.
    ''' </summary>
    Friend Module DataSetUpdate

        Friend Function SaveChanges(ByVal procedureName As String, ByVal keyParameters As SqlParameter(), ByVal dataSet As DataSet, ByVal tableName As String, ByVal transaction As SqlTransaction) As Integer
            Dim table As DataTable = If(dataSet.Tables.Contains(tableName), dataSet.Tables(tableName), dataSet.Tables(0))
            Dim rows As Integer = 0
            For Each row As DataRow In table.Rows
                If row.RowState = DataRowState.Added OrElse row.RowState = DataRowState.Modified Then
                    Dim parameters As New List(Of SqlParameter)
                    For Each key As SqlParameter In keyParameters
                        parameters.Add(New SqlParameter(key.ParameterName, key.Value))
                    Next
                    For Each column As DataColumn In table.Columns
                        If Not parameters.Exists(Function(p) String.Equals(p.ParameterName, "@" & column.ColumnName, StringComparison.OrdinalIgnoreCase)) Then
                            parameters.Add(New SqlParameter("@" & column.ColumnName, row(column)))
                        End If
                    Next
                    rows += DataUtility.ExecuteNonQuery(procedureName, parameters.ToArray(), Nothing, transaction)
                End If
            Next
            table.AcceptChanges()
            Return rows
        End Function

    End Module

End Namespace
