Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>An item's quantities at an entity: available stock and its build-to, minimum, maximum and reorder levels.</summary>
    Public Class ItemQty
        Inherits UOMConvertibleBase

        ''' <summary>
        ''' The available quantity, and the four levels below, are the values both conversion
        ''' methods rescale together.
        ''' </summary>
        Public Property fAvailable_qty As Decimal
        Public Property EntityID As Long
        Public Property ItemID As Long
        Public Property BuildToLevel_qty As Decimal
        Public Property MinLevel_qty As Decimal
        Public Property MaxLevel_qty As Decimal
        Public Property ReorderLevel_qty As Decimal

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads the seven columns from the current row as stored. No unit conversion happens here,
        ''' so a caller that wants display units must call ConvertToDisplayUnits afterwards.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader)
            fAvailable_qty = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "fAvailable_qty", Nothing)
            EntityID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "EntityID", Nothing)
            ItemID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "ItemID", Nothing)
            BuildToLevel_qty = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "BuildToLevel_qty", Nothing)
            MinLevel_qty = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "MinLevel_qty", Nothing)
            MaxLevel_qty = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "MaxLevel_qty", Nothing)
            ReorderLevel_qty = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "ReorderLevel_qty", Nothing)
        End Sub

        ''' <summary>Base units to display units, rounded to UnitsToDisplay decimals.</summary>
        Public Overrides Sub ConvertToDisplayUnits()
            ' Nothing records which units the values are in, so calling this twice multiplies by
            ' ConversionRate twice. Math.Round on Decimal rounds halves to even: with
            ' ConversionRate 1 and UnitsToDisplay 2, 0.125 becomes 0.12. With a rate of 1000, a
            ' value of 2.5 becomes 2500.
            fAvailable_qty = Math.Round(fAvailable_qty * ConversionRate, UnitsToDisplay)
            BuildToLevel_qty = Math.Round(BuildToLevel_qty * ConversionRate, UnitsToDisplay)
            MinLevel_qty = Math.Round(MinLevel_qty * ConversionRate, UnitsToDisplay)
            MaxLevel_qty = Math.Round(MaxLevel_qty * ConversionRate, UnitsToDisplay)
            ReorderLevel_qty = Math.Round(ReorderLevel_qty * ConversionRate, UnitsToDisplay)
        End Sub

        ''' <summary>
        ''' Divides without rounding, so a round trip can lose precision. With UnitsToDisplay 2 and
        ''' rate 1, 0.1234 becomes 0.12 for display and 0.12 back in base units. A ConversionRate of
        ''' zero makes this throw instead of returning.
        ''' </summary>
        Public Overrides Sub ConvertToBaseUnits()
            fAvailable_qty = fAvailable_qty / ConversionRate
            BuildToLevel_qty = BuildToLevel_qty / ConversionRate
            MinLevel_qty = MinLevel_qty / ConversionRate
            MaxLevel_qty = MaxLevel_qty / ConversionRate
            ReorderLevel_qty = ReorderLevel_qty / ConversionRate
        End Sub

    End Class

End Namespace
