' Audits attendance changes as child rows under one audit item. Audit calls AuditDetails, which
' stamps each attendance entry with the parent's AuditID and inserts it, so that AuditID must
' already be set. The count it returns lets the base class mark the parent as having children.
Imports Brinofen.BusinessObjects

Public Class AuditableItemAttendance
    Inherits AuditableItemBase
    Private _attendanceItems As AuditItemAttendanceList

    Public Sub New(ByVal item As AuditItem, ByVal attendanceItems As AuditItemAttendanceList)
        ItemToAudit = item
        _attendanceItems = attendanceItems
    End Sub

    ''' <summary>
    ''' A list that is Nothing or empty returns 0, so the parent is left without the children flag.
    ''' </summary>
    Protected Overrides Function AuditDetails() As Integer
        If _attendanceItems IsNot Nothing AndAlso _attendanceItems.Count > 0 Then
            For Each AttendanceItem As AuditItemAttendance In _attendanceItems
                AttendanceItem.AuditID = ItemToAudit.AuditID
                AuditService.AuditItemAttendanceInsert(AttendanceItem)
            Next
            Return _attendanceItems.Count
        Else
            Return 0
        End If
    End Function

    Public Overrides Function GetDetails(ByVal auditID As Long) As System.Data.DataSet
        Return AuditService.AuditItemAttendanceListByAuditID(auditID)
    End Function

    Public Overrides Function GetColumnNames() As System.Collections.Generic.List(Of String)
        ' These names line up by position with GetHeaderNames, so both lists must change together.
        Return New List(Of String) From {"AuditDetails", "AuditField", "OldValue", "NewValue"}
    End Function

    Public Overrides Function GetHeaderNames() As System.Collections.Generic.List(Of String)
        Return New List(Of String) From {"Details", "Field", "Old Value", "New Value"}
    End Function

    Public Overrides ReadOnly Property HasChildrenBeforeInsert As Boolean
        Get
            Return (_attendanceItems IsNot Nothing AndAlso _attendanceItems.Count > 0)
        End Get
    End Property

End Class
