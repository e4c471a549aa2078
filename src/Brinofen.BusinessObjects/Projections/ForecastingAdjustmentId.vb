Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects.Projections

    ''' <summary>The ID of a forecasting adjustment, as the adjustments in a date range are listed.</summary>
    Public Class ForecastingAdjustmentId

        Public Property ForecastingAdjustmentID As Long

        Public Sub New(ByVal reader As IDataReader)
            ForecastingAdjustmentID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "ForecastingAdjustmentID", Nothing)
        End Sub

    End Class

End Namespace
