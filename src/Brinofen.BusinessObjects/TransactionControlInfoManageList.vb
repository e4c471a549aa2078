Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Control-info management rows built from a data reader.
    ''' </summary>
    Public Class TransactionControlInfoManageList
        Inherits List(Of TransactionControlInfoManage)

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            ' Reads every remaining row and adds one item for each, so nothing is added when the
            ' reader has no rows.
            While reader.Read()
                Add(New TransactionControlInfoManage(reader, includeLinkedObjectData))
            End While
        End Sub

    End Class

End Namespace
