Namespace Global.Brinofen.BusinessObjects

    <Serializable()>
    Public Class AccountExportDebtorClearingList
        Inherits List(Of AccountExportDebtorClearing)

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader)
            ' Adds one AccountExportDebtorClearing per row until Read returns False. An empty
            ' result gives an empty list, and the reader stays open for the caller.
            While reader.Read()
                Add(New AccountExportDebtorClearing(reader))
            End While
        End Sub
    End Class

End Namespace
