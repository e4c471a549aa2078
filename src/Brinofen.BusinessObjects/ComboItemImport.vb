Namespace Global.Brinofen.BusinessObjects

    ''' <summary>One sales item of an imported combo.</summary>
    <Serializable()>
    Public Class ComboItemImport

        Public Property SalesItemCode As String
        Public Property SalesItemID As Long?
        Public Property Quantity As Decimal
        Public Property ZoneID As Integer?
        Public Property ServiceTypeID As Integer?

        ''' <summary>
        ''' SalesItemID is not set here and stays Nothing until other code fills it. A missing or
        ''' blank Quantity becomes 0. For example, a Quantity of "2.5" goes through CDec and gives
        ''' 2.5.
        ''' </summary>
        Public Sub New(ByVal values As Dictionary(Of String, Object))
            SalesItemCode = Value(values, "SalesItemCode")
            Quantity = CDec(If(Value(values, "Quantity"), 0))
            ZoneID = IntValue(values, "ZoneID")
            ServiceTypeID = IntValue(values, "ServiceTypeID")
        End Sub

        ''' <summary>A recipe line's field as text; Nothing when absent or blank.</summary>
        Friend Shared Function Value(ByVal values As Dictionary(Of String, Object), ByVal name As String) As String
            ' TryGetValue leaves v as Nothing when the key is absent. A missing key, a Nothing
            ' value and a whitespace-only value therefore all give Nothing, and any other value
            ' comes back as its ToString text, so 3 gives "3".
            Dim v As Object = Nothing
            values.TryGetValue(name, v)
            Return If(v Is Nothing OrElse String.IsNullOrWhiteSpace(v.ToString()), Nothing, v.ToString())
        End Function

        Friend Shared Function IntValue(ByVal values As Dictionary(Of String, Object), ByVal name As String) As Integer?
            Dim v As String = Value(values, name)
            ' A blank or missing field gives an empty Integer?. Otherwise CInt converts the text,
            ' so "12" gives 12, "2.5" rounds to 2, and text that is not a number makes CInt throw.
            Return If(v Is Nothing, CType(Nothing, Integer?), CInt(v))
        End Function

    End Class

End Namespace
