Namespace Global.Brinofen.BusinessObjects

    Public Class ExportEntityAccSystemRoleMappingList
        Inherits List(Of ExportEntityAccSystemRoleMapping)


        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader)
            ' Read is called before each row, so the caller must not have read one yet; an empty
            ' result gives an empty list.
            While reader.Read()
                Add(New ExportEntityAccSystemRoleMapping(reader))
            End While
        End Sub

    End Class

End Namespace
