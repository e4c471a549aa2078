Namespace Global.Brinofen.BusinessObjects

    ''' <summary>The vendor items for export, one row per item with the columns the export query returns.</summary>
    Public Class ExportVendorItemList
        Inherits DataTable

        Public Sub New()
        End Sub

        ''' <summary>Takes the reader positioned on its first row (the caller has read it) and the rows after it.</summary>
        Public Sub New(ByVal reader As IDataReader)
            For i As Integer = 0 To reader.FieldCount - 1
                Columns.Add(reader.GetName(i), reader.GetFieldType(i))
            Next
            Do
                Dim values(reader.FieldCount - 1) As Object
                reader.GetValues(values)
                Rows.Add(values)
            Loop While reader.Read()
        End Sub

    End Class

End Namespace
