Namespace Global.Brinofen.BusinessObjects.Projections

    Public Class ForecastCannibalisationImport
        Inherits ImportRecordBase

        Public Property CannibalisedSalesItemID As Long
        Public Property ActualMirrorStartDate As DateTime
        Public Property ActualAdjustmentPercentage As Decimal
        Public Sub New(ByVal values As IDictionary)
            MyBase.New(values)
        End Sub

    End Class

End Namespace
