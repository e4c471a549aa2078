Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Inherits BaseUnit, DisplayUnit, ConversionRate and UnitsToDisplay from UOMConvertibleBase.
    ''' The two overrides below use them to move TransferQty between units.
    ''' </summary>
    Public Class TransactionTransferDetail
        Inherits UOMConvertibleBase

        Public Property TransactionTransferID As Long
        Public Property ItemID As Long
        Public Property TransferQty As Decimal
        Public Property TransferCost As Decimal
        Public Property TransferUnit1 As String
        Public Property TransferUnit2 As String
        Public Property TransferUnit3 As String
        ''' <summary>
        ''' Neither conversion touches TransferQty1 to TransferQty3 or the costs; only TransferQty
        ''' changes.
        ''' </summary>
        Public Property TransferQty1 As Decimal
        Public Property TransferQty2 As Decimal
        Public Property TransferQty3 As Decimal
        Public Property TransferUnitCost As Decimal

        ''' <summary>
        ''' Returns a new instance on every read. Two reads of Empty are therefore different
        ''' objects, and changing one doesn't affect later reads.
        ''' </summary>
        Public Shared ReadOnly Property Empty As TransactionTransferDetail
            Get
                Return New TransactionTransferDetail()
            End Get
        End Property

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            TransactionTransferID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "TransactionTransferID", Nothing)
            ItemID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "ItemID", Nothing)
            TransferQty = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "TransferQty", Nothing)
            TransferCost = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "TransferCost", Nothing)
            TransferUnit1 = MxDataUtility.TryGetValueFromReader(Of String)(reader, "TransferUnit1", Nothing)
            TransferUnit2 = MxDataUtility.TryGetValueFromReader(Of String)(reader, "TransferUnit2", Nothing)
            TransferUnit3 = MxDataUtility.TryGetValueFromReader(Of String)(reader, "TransferUnit3", Nothing)
            TransferQty1 = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "TransferQty1", Nothing)
            TransferQty2 = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "TransferQty2", Nothing)
            TransferQty3 = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "TransferQty3", Nothing)
            TransferUnitCost = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "TransferUnitCost", Nothing)
            ' The base unit comes from the InventoryUnit column, not from a column named BaseUnit.
            BaseUnit = MxDataUtility.TryGetValueFromReader(Of String)(reader, "InventoryUnit", Nothing)
            DisplayUnit = MxDataUtility.TryGetValueFromReader(Of String)(reader, "DisplayUnit", Nothing)
        End Sub

        ''' <summary>The transferred quantity, kept in the item's inventory unit, in display units rounded to UnitsToDisplay decimals.</summary>
        Public Overrides Sub ConvertToDisplayUnits()
            ' For example, TransferQty 12 with ConversionRate 0.5 and UnitsToDisplay 2 gives 6.00.
            ' Decimal Math.Round rounds midpoints to even, so 2.345 becomes 2.34, and
            ' UnitsToDisplay must lie between 0 and 28.
            TransferQty = Math.Round(TransferQty * CDec(ConversionRate), UnitsToDisplay)
        End Sub

        Public Overrides Sub ConvertToBaseUnits()
            ' Divides without rounding, so 6 at rate 0.5 gives back 12. A rounded display value
            ' may not come back exactly: 1 at rate 0.333 displays as 0.33, which converts back to
            ' about 0.99099, not 1. A rate of 0 throws DivideByZeroException. Neither method
            ' records which unit TransferQty is in, so calling one twice converts twice.
            TransferQty = TransferQty / CDec(ConversionRate)
        End Sub

    End Class

End Namespace
