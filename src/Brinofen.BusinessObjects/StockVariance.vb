Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Holds one item's quantities for one entity, opening, movement, variance and closing,
    ''' together with the variance as a Decimal cost.
    ''' </summary>
    Public Class StockVariance

        Public Property EntityID As Long
        Public Property ItemID As Long
        Public Property OpeningQty As Double
        Public Property MovementQty As Double
        Public Property VarianceQty As Double
        Public Property VarianceCost As Decimal
        Public Property ClosingQty As Double

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads the reader's current row, so the caller must have moved the reader onto a row
        ''' first. VarianceCost is a Decimal, while every quantity is a Double.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            EntityID = ReadField(reader, "EntityID")
            ItemID = ReadField(reader, "ItemID")
            OpeningQty = ReadField(reader, "OpeningQty")
            MovementQty = ReadField(reader, "MovementQty")
            VarianceQty = ReadField(reader, "VarianceQty")
            VarianceCost = ReadField(reader, "VarianceCost")
            ClosingQty = ReadField(reader, "ClosingQty")
        End Sub

    End Class

End Namespace
