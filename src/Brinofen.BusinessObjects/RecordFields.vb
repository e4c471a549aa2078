Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Reads one column of a data reader row or a DataRow by name, as the business objects load
    ''' their properties: a column the row lacks or a DBNull gives Nothing (or whenNull).
    ''' </summary>
    Friend Module RecordFields

        Friend Function ReadField(ByVal source As Object, ByVal name As String) As Object
            Dim value As Object = Nothing
            Dim row = TryCast(source, DataRow)
            If row IsNot Nothing Then
                If row.Table.Columns.Contains(name) Then value = row(name)
            Else
                Dim record = DirectCast(source, IDataRecord)
                For i As Integer = 0 To record.FieldCount - 1
                    If String.Equals(record.GetName(i), name, StringComparison.OrdinalIgnoreCase) Then
                        value = record.GetValue(i)
                        Exit For
                    End If
                Next
            End If
            Return If(Convert.IsDBNull(value), Nothing, value)
        End Function

        Friend Function ReadField(ByVal source As Object, ByVal name As String, ByVal whenNull As Object) As Object
            Return If(ReadField(source, name), whenNull)
        End Function

    End Module

End Namespace
