Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>A stock count line at a location. Its columns are kept in Items; the quantity columns (named ..Qty or .._qty) convert between units.</summary>
    Public Class StockCountLocationItem
        Inherits UOMConvertibleBase

        ''' <summary>
        ''' Keys are compared without regard to case, so "BoxQty" and "boxqty" name the same column.
        ''' </summary>
        Public ReadOnly Property Items As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Stores every column of the current row under its name; if two columns share a name,
        ''' ignoring case, the later one wins. The units come from the InventoryUnit and DisplayUnit
        ''' columns, and Nothing is passed as the fallback for each.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            For i As Integer = 0 To reader.FieldCount - 1
                Items(reader.GetName(i)) = reader.GetValue(i)
            Next
            BaseUnit = MxDataUtility.TryGetValueFromReader(Of String)(reader, "InventoryUnit", Nothing)
            DisplayUnit = MxDataUtility.TryGetValueFromReader(Of String)(reader, "DisplayUnit", Nothing)
        End Sub

        ''' <summary>
        ''' Changes only values that are IConvertible and not strings, under names ending in "qty"
        ''' in any case. Each such value becomes a Decimal, for example 1.5 with factor 12 and 2
        ''' decimals gives 18.00. The keys are copied with ToList first because the loop writes to
        ''' the dictionary while it walks the keys.
        ''' </summary>
        Private Sub ScaleQuantities(ByVal factor As Double, ByVal decimals As Integer)
            For Each name As String In Items.Keys.ToList()
                If name.EndsWith("qty", StringComparison.OrdinalIgnoreCase) AndAlso TypeOf Items(name) Is IConvertible AndAlso Not TypeOf Items(name) Is String Then
                    Items(name) = Math.Round(Convert.ToDecimal(Items(name)) * CDec(factor), decimals)
                End If
            Next
        End Sub

        Public Overrides Sub ConvertToDisplayUnits()
            ' Multiplies each quantity by ConversionRate and rounds it to UnitsToDisplay places.
            ScaleQuantities(ConversionRate, UnitsToDisplay)
        End Sub

        Public Overrides Sub ConvertToBaseUnits()
            ' Divides by the rate and rounds to 28 places, the most a Decimal holds. Because 1/12
            ' is inexact, 18 converted back with rate 12 comes out very close to 1.5 rather than
            ' exactly 1.5.
            ScaleQuantities(1 / ConversionRate, 28)
        End Sub

    End Class

End Namespace
