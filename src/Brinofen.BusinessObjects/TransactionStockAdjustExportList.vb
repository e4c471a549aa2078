Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Adds no members to TransactionStockAdjust, so it carries the same 26 properties and reads
    ''' the same columns.
    ''' </summary>
    Public Class TransactionStockAdjustExport
        Inherits TransactionStockAdjust

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            ' All reading happens in the base constructor, so a column added there reaches this
            ' type as well.
            MyBase.New(reader, includeLinkedObjectData)
        End Sub

    End Class

    Public Class TransactionStockAdjustExportList
        Inherits List(Of TransactionStockAdjustExport)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Builds one TransactionStockAdjustExport per remaining row, in order. The reader is left
        ''' open and positioned past its last row.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            While reader.Read()
                Add(New TransactionStockAdjustExport(reader, includeLinkedObjectData))
            End While
        End Sub

    End Class

End Namespace
