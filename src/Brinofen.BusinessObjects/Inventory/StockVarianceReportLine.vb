Namespace Global.Brinofen.BusinessObjects.Inventory

    ''' <summary>
    ''' One report line for each entity and item class, with actual usage, ideal usage and variance
    ''' side by side.
    ''' </summary>
    Public Class StockVarianceReportLine

        Public Property EntityID As Long
        Public Property Entity As String
        Public Property ItemClassID As Long
        Public Property ItemClass As String
        Public Property ActualUsage As Double
        Public Property IdealUsage As Double
        Public Property Variance As Double

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Each property is set through ReadField from the DataRow column of the same name.
        ''' </summary>
        Public Sub New(ByVal row As DataRow, Optional ByVal includeLinkedObjectData As Boolean = False)
            EntityID = ReadField(row, "EntityID")
            Entity = ReadField(row, "Entity")
            ItemClassID = ReadField(row, "ItemClassID")
            ItemClass = ReadField(row, "ItemClass")
            ActualUsage = ReadField(row, "ActualUsage")
            IdealUsage = ReadField(row, "IdealUsage")
            ' Variance is taken as stored and is not computed here from ActualUsage and
            ' IdealUsage, so nothing makes it equal their difference.
            Variance = ReadField(row, "Variance")
        End Sub

    End Class

End Namespace
