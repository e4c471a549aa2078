Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' An imported transfer line: the item and the quantities in box, inner and inventory units,
    ''' which the import converts into one transfer quantity. Unresolved IDs and costs are MinValue.
    ''' </summary>
    Public Class TransactionTransferDetailImport

        Public Property RecordNumber As Integer
        Public Property ItemCode As String
        Public Property ItemID As Long = Long.MinValue
        Public Property BoxQty As Decimal
        Public Property InnerQty As Decimal
        Public Property InventoryUnitQty As Decimal
        Public Property UnitCost As Decimal = Long.MinValue
        Public Property TransferQty As Decimal
        Public Property TransferUnit1 As String
        Public Property TransferUnit2 As String
        Public Property TransferUnit3 As String

    End Class

    Public Class TransactionTransferDetailImportList
        Inherits List(Of TransactionTransferDetailImport)

    End Class

End Namespace
