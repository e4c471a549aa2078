' Audits export runs as child rows under one audit item and lists the export fields for display.
' It uses the same stamp-then-insert pattern as the other list-backed items.
Imports Brinofen.BusinessObjects

Public Class AuditableItemExport
    Inherits AuditableItemBase

    Private _exportItems As AuditExportList

    Public Sub New(ByVal item As AuditItem, ByVal auditItems As AuditExportList)
        ItemToAudit = item
        _exportItems = auditItems
    End Sub

    ''' <summary>
    ''' Each export entry gets the parent's AuditID before it is inserted. The returned count, 0 for
    ''' a list that is Nothing or empty, decides whether Audit flags the parent.
    ''' </summary>
    Protected Overrides Function AuditDetails() As Integer
        If _exportItems IsNot Nothing AndAlso _exportItems.Count > 0 Then
            For Each exportItem As AuditExport In _exportItems
                exportItem.AuditID = ItemToAudit.AuditID
                AuditService.AuditExportInsert(exportItem)
            Next
            Return _exportItems.Count
        Else
            Return 0
        End If
    End Function

    Public Overrides Function GetDetails(ByVal auditID As Long) As System.Data.DataSet
        ' Placeholder function
        Return AuditService.AuditItemForecastAdjustmentListByAuditID(auditID)
    End Function

    Public Overrides Function GetColumnNames() As System.Collections.Generic.List(Of String)
        ' The header list pairs with these names by position, and both lists keep five entries.
        Dim names = New List(Of String) From {"StartDate", "EndDate", "CurrentDay", "XSLTManagerId", "Status"}

        Return names
    End Function

    Public Overrides Function GetHeaderNames() As System.Collections.Generic.List(Of String)
        Return New List(Of String) From {"Start Date", "End Date", "Current Day", "XSLTManagerId", "Status"}
    End Function

    Public Overrides ReadOnly Property HasChildrenBeforeInsert As Boolean
        Get
            Return (_exportItems IsNot Nothing AndAlso _exportItems.Count > 0)
        End Get
    End Property
End Class
