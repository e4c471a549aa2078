Namespace Global.Brinofen.BusinessObjects

    <Serializable()>
    Public Class AccountExportTransferFranchiseeList
        Inherits List(Of AccountExportTransferFranchisee)

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader)
            ' Adds one AccountExportTransferFranchisee per row until Read returns False. The
            ' reader stays open for the caller.
            While reader.Read()
                Add(New AccountExportTransferFranchisee(reader))
            End While
        End Sub
    End Class

End Namespace
