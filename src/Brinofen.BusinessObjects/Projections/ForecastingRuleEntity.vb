Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects.Projections

    ''' <summary>
    ''' The three Update... Booleans are not read by the reader constructor, so they stay False
    ''' after it.
    ''' </summary>
    Public Class ForecastingRuleEntity

        Public Property EntityIDs As List(Of Long)
        Public Property UpdateForecastingRuleID As Boolean
        Public Property UpdateCopyEntityID As Boolean
        Public Property UpdateCopyDateEnd As Boolean
        Public Property ForecastingRuleID As Long
        Public Property CopyEntityID As Long
        Public Property CopyDateEnd As DateTime

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader)
            ' The single EntityID column becomes a one-element list, so each reader row yields
            ' exactly one entity ID, which is 0 when the Nothing default is used.
            EntityIDs = New List(Of Long) From {MxDataUtility.TryGetValueFromReader(Of Long)(reader, "EntityID", Nothing)}
            ForecastingRuleID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "ForecastingRuleID", Nothing)
            CopyEntityID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "CopyEntityID", Nothing)
            CopyDateEnd = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "CopyDateEnd", Nothing)
        End Sub

    End Class

End Namespace
