Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects.Projections

    Public Class ForecastingRuleEntity

        Public Property EntityIDs As String
        Public Property UpdateForecastingRuleID As Long
        Public Property UpdateCopyEntityID As Long
        Public Property UpdateCopyDateEnd As DateTime
        Public Property ForecastingRuleID As Long
        Public Property CopyEntityID As Long
        Public Property CopyDateEnd As DateTime

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader)
            EntityIDs = MxDataUtility.TryGetValueFromReader(Of String)(reader, "EntityIDs", Nothing)
            UpdateForecastingRuleID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "UpdateForecastingRuleID", Nothing)
            UpdateCopyEntityID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "UpdateCopyEntityID", Nothing)
            UpdateCopyDateEnd = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "UpdateCopyDateEnd", Nothing)
            ForecastingRuleID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "ForecastingRuleID", Nothing)
            CopyEntityID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "CopyEntityID", Nothing)
            CopyDateEnd = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "CopyDateEnd", Nothing)
        End Sub

    End Class

End Namespace
