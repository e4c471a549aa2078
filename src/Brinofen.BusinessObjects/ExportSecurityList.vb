Namespace Global.Brinofen.BusinessObjects

    Public Class ExportSecurityList
        Inherits List(Of ExportSecurity)


        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader)
            While reader.Read()
                Add(New ExportSecurity(reader))
            End While
        End Sub

    End Class

End Namespace
