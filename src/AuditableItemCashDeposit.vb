' Audits a cash deposit as one parent AuditItem plus a list of child detail rows. AuditDetails
' stamps each child with the parent's AuditID before inserting it, so the parent must already hold
' its AuditID when that runs. GetDetails reads the children back, and the two name lists describe
' how to show them.
Imports Brinofen.BusinessObjects

Public Class AuditableItemCashDeposit : Inherits AuditableItemBase
    Private _cashItems As AuditItemCashDepositList

    Public Sub New(ByVal item As AuditItem, ByVal cashItems As AuditItemCashDepositList)
        Me.ItemToAudit = item
        _cashItems = cashItems
    End Sub

    ''' <summary>
    ''' Returns the number of children written: the list's Count, or 0 when no list was given.
    ''' </summary>
    Protected Overrides Function AuditDetails() As Integer
        Dim result As Integer
        If _cashItems IsNot Nothing Then
            For Each cashItem As AuditItemCashDeposit In _cashItems
                cashItem.AuditID = Me.ItemToAudit.AuditID
                AuditService.AuditItemCashDepositInsert(cashItem)
            Next
            result = _cashItems.Count
        Else
            result = 0
        End If
        Return result
    End Function

    Public Overrides Function GetDetails(ByVal auditID As Long) As DataSet
        Return AuditService.AuditItemCashDepositListByAuditID(auditID)
    End Function

    ''' <summary>
    ''' Pairs by position with GetHeaderNames, four columns to four headers, so keep both lists in
    ''' the same order and length.
    ''' </summary>
    Public Overrides Function GetColumnNames() As Collections.Generic.List(Of String)
        Return New List(Of String) From {"AuditDetails", "AuditField", "OldValue", "NewValue"}
    End Function

    Public Overrides Function GetHeaderNames() As Collections.Generic.List(Of String)
        Return New List(Of String) From {"Details", "Field", "Old Value", "New Value"}
    End Function

    Public Overrides ReadOnly Property HasChildrenBeforeInsert() As Boolean
        Get
            If _cashItems IsNot Nothing AndAlso _cashItems.Count > 0 Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property
End Class
