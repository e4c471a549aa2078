Imports Brinofen.Common.Utils

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>The outcome of one data assurance check for one store over a date range.</summary>
    <Serializable()>
    Public Class DataAssuranceResult

        Public Property EntityID As Long
        Public Property Range As DateTimeRange
        Public Property Category As DaCategoryEnum
        Public Property Value As Object
        Public Property IsSuccessful As Boolean
        Public Property DisplayValue As String
        Public Property ActionItem As DataAssuranceActionItem
        Public Property DisplayTarget As String
        Public Property Data As Object
        Public Property IsSuspended As Boolean
        Public Property IsIncluded As Boolean = True

        Public Sub New(ByVal entityID As Long, ByVal range As DateTimeRange, ByVal category As DaCategoryEnum, ByVal value As Object, ByVal isSuccessful As Boolean, ByVal actionItem As Object)
            Me.New(entityID, range, category, value, isSuccessful, Nothing, CType(actionItem, DataAssuranceActionItem))
        End Sub

        Public Sub New(ByVal entityID As Long, ByVal range As DateTimeRange, ByVal category As DaCategoryEnum, ByVal value As Object, ByVal isSuccessful As Boolean,
                       Optional ByVal displayValue As String = Nothing, Optional ByVal actionItem As DataAssuranceActionItem = Nothing, Optional ByVal displayTarget As String = Nothing,
                       Optional ByVal data As Object = Nothing, Optional ByVal isSuspended As Boolean = False)
            Me.EntityID = entityID
            Me.Range = range
            Me.Category = category
            Me.Value = value
            Me.IsSuccessful = isSuccessful
            Me.DisplayValue = displayValue
            Me.ActionItem = actionItem
            Me.DisplayTarget = displayTarget
            Me.Data = data
            Me.IsSuspended = isSuspended
        End Sub

        Public Sub AddActionItem(ByVal actionItem As DataAssuranceActionItem)
            Me.ActionItem = actionItem
        End Sub

    End Class

End Namespace
