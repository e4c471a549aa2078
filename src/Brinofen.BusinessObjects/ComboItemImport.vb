Namespace Global.Brinofen.BusinessObjects

    ''' <summary>One sales item of an imported combo.</summary>
    <Serializable()>
    Public Class ComboItemImport

        Public Property SalesItemID As Long?
        Public Property Quantity As Decimal
        Public Property ZoneID As Integer?
        Public Property ServiceTypeID As Integer?

        Public Sub New(ByVal values As Dictionary(Of String, Object))
            Dim value As Object = Nothing
            If values.TryGetValue("SalesItemID", value) Then SalesItemID = CLng(value)
            If values.TryGetValue("Quantity", value) Then Quantity = CDec(value)
        End Sub

    End Class

End Namespace
