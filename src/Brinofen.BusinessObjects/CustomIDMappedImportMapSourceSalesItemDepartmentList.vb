Namespace Global.Brinofen.BusinessObjects

    <Serializable()>
    Public Class CustomIDMappedImportMapSourceSalesItemDepartmentList
        Inherits List(Of CustomIDMappedImportMapSourceSalesItemDepartment)

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal fullLoad As Boolean = True)
            While reader.Read()
                Add(New CustomIDMappedImportMapSourceSalesItemDepartment(reader))
            End While
        End Sub
    End Class

End Namespace
