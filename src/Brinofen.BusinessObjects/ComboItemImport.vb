Namespace Global.Brinofen.BusinessObjects

    ''' <summary>One sales item of an imported combo.</summary>
    <Serializable()>
    Public Class ComboItemImport

        Public Property SalesItemID As Long?
        Public Property Quantity As Decimal
        Public Property ZoneID As Integer?
        Public Property ServiceTypeID As Integer?

    End Class

End Namespace
