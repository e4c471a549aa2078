' Audits a forecast adjustment as a parent AuditItem with child adjustment rows. The constructor
' keeps the list, and AuditDetails writes each row after giving it the parent's AuditID, so the
' parent needs its AuditID first. GetDetails and the two name lists serve reading the rows back
' for display.
Imports Brinofen.BusinessObjects

Public Class AuditableItemForecastAdjustment : Inherits AuditableItemBase
    Private _forecastAdjustmentItems As AuditItemForecastAdjustmentList

    Public Sub New(ByVal item As AuditItem, ByVal forecastAdjustmentItems As AuditItemForecastAdjustmentList)
        Me.ItemToAudit = item
        _forecastAdjustmentItems = forecastAdjustmentItems
    End Sub
    ''' <summary>
    ''' A Nothing list writes nothing and yields 0; otherwise the returned count is the list's
    ''' Count, one insert per row.
    ''' </summary>
    Protected Overrides Function AuditDetails() As Integer
        Dim result As Integer
        If _forecastAdjustmentItems IsNot Nothing Then
            For Each forecastAdjustmentItem As AuditItemForecastAdjustment In _forecastAdjustmentItems
                forecastAdjustmentItem.AuditID = Me.ItemToAudit.AuditID
                AuditService.AuditItemForecastAdjustmentInsert(forecastAdjustmentItem)
            Next
            result = _forecastAdjustmentItems.Count
        Else
            result = 0
        End If
        Return result
    End Function

    Public Overrides Function GetDetails(ByVal auditID As Long) As DataSet
        Return AuditService.AuditItemForecastAdjustmentListByAuditID(auditID)
    End Function

    ''' <summary>
    ''' Positions pair with GetHeaderNames, five in all: StartDate shows as "Start Date" and Reason
    ''' as "Reason", so change both lists together.
    ''' </summary>
    Public Overrides Function GetColumnNames() As Collections.Generic.List(Of String)
        Return New List(Of String) From {"StartDate", "EndDate", "AdjustmentType", "AdjustmentValue", "Reason"}
    End Function

    Public Overrides Function GetHeaderNames() As Collections.Generic.List(Of String)
        Return New List(Of String) From {"Start Date", "End Date", "Adjustment Type", "Adjustment Value", "Reason"}
    End Function


    Public Overrides ReadOnly Property HasChildrenBeforeInsert() As Boolean
        Get
            If _forecastAdjustmentItems IsNot Nothing AndAlso _forecastAdjustmentItems.Count > 0 Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

End Class
