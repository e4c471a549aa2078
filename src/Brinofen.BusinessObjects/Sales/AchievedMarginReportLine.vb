Namespace Global.Brinofen.BusinessObjects.Sales

    <Serializable()>
    Public Class AchievedMarginReportLine

        Public Property EntityID As Long
        Public Property Entity As String
        Public Property Sales As Decimal
        Public Property Cost As Decimal
        Public Property WasteCost As Decimal
        ''' <summary>
        ''' Taken from the row as is, not computed from Sales, Cost and WasteCost here, so editing
        ''' those later leaves it unchanged.
        ''' </summary>
        Public Property AchievedMargin As Decimal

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
            WasteCost = ReadField(row, "WasteCost")
            AchievedMargin = ReadField(row, "AchievedMargin")
        End Sub
    End Class

End Namespace
