Namespace Global.Brinofen.BusinessObjects.Sales

    <Serializable()>
    Public Class AvailableMarginReportLine

        Public Property EntityID As Long
        Public Property Entity As String
        Public Property Sales As Decimal
        Public Property Cost As Decimal
        ''' <summary>
        ''' Read from the row as given, not computed from Sales and Cost, so changing them
        ''' afterwards does not update it.
        ''' </summary>
        Public Property Margin As Decimal

        ''' <summary>
        ''' Leaves all properties at their defaults: 0 for numbers, Nothing for Entity.
        ''' </summary>
        Public Sub New()
        End Sub

        Public Sub New(ByVal row As DataRow)
            EntityID = ReadField(row, "EntityID")
            Entity = ReadField(row, "Entity")
            Sales = ReadField(row, "Sales")
            Cost = ReadField(row, "Cost")
            Margin = ReadField(row, "Margin")
        End Sub
    End Class

End Namespace
