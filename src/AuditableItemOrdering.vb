' Audits order changes as child rows under one audit item and describes them for display in six
' columns. It follows the base class flow, where a positive detail count marks the parent.
Imports Brinofen.BusinessObjects
Public Class AuditableItemOrdering
    Inherits AuditableItemBase
    Private _orderingItems As AuditOrderingList

    Public Sub New(ByVal item As AuditItem, ByVal OrderingItems As AuditOrderingList)
        ItemToAudit = item
        _orderingItems = OrderingItems
    End Sub

    ''' <summary>
    ''' Stamps each ordering entry with the parent's AuditID before inserting it, then returns the
    ''' count so Audit can flag the parent. A list that is Nothing or empty returns 0, and the
    ''' parent gets no flag.
    ''' </summary>
    Protected Overrides Function AuditDetails() As Integer
        If _orderingItems IsNot Nothing AndAlso _orderingItems.Count > 0 Then
            For Each OrderingItem As AuditOrdering In _orderingItems
                OrderingItem.AuditID = ItemToAudit.AuditID
                AuditService.AuditOrderingInsert(OrderingItem)
            Next
            Return _orderingItems.Count
        Else
            Return 0
        End If
    End Function

    Public Overrides Function GetDetails(ByVal auditID As Long) As System.Data.DataSet
        Return AuditService.AuditOrderingListByAuditId(auditID)
    End Function

    Public Overrides Function GetColumnNames() As System.Collections.Generic.List(Of String)
        Return New List(Of String) From {"OrderNumber", "OrderDetailID", "AuditDetails", "AuditField", "OldValue", "NewValue"}
    End Function

    Public Overrides Function GetHeaderNames() As System.Collections.Generic.List(Of String)
        ' The headers repeat the raw column names, so each heading matches its field name one for
        ' one.
        Return New List(Of String) From {"OrderNumber", "OrderDetailID", "AuditDetails", "AuditField", "OldValue", "NewValue"}
    End Function

    Public Overrides ReadOnly Property HasChildrenBeforeInsert As Boolean
        Get
            Return (_orderingItems IsNot Nothing AndAlso _orderingItems.Count > 0)
        End Get
    End Property
End Class
