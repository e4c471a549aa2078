Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' A list of budget detail rows built directly from a data reader.
    ''' </summary>
    Public Class TransactionBudgetDetailList
        Inherits List(Of TransactionBudgetDetail)

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            ' Reads until Read returns False and adds one item per row, so a reader with no rows
            ' gives an empty list.
            While reader.Read()
                Add(New TransactionBudgetDetail(reader, includeLinkedObjectData))
            End While
        End Sub

    End Class

End Namespace
