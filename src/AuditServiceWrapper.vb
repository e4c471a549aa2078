' Exposes the shared AuditService through instance methods that implement IAuditService, so
' callers resolved through StructureMap can depend on the interface instead of the static class.
' Each method forwards its arguments unchanged, apart from the first Audit overload.
Imports Brinofen.Services.Interfaces
Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.AuditItem
Imports StructureMap

''' <summary>
''' StructureMap's Pluggable attribute registers this class as the instance named "IAuditService".
''' </summary>
<PluggableAttribute("IAuditService")> _
Public Class AuditServiceWrapper
    Implements IAuditService

#Region "Implemented Functions"

    ''' <summary>
    ''' Wraps the item in an AuditableItem before forwarding, whereas the overload below passes its
    ''' item and attendance list straight through.
    ''' </summary>
    Public Sub Audit(ByVal auditItem As AuditItem, ByVal requiresChildren As Boolean) Implements IAuditService.Audit
        AuditService.Audit(New AuditableItem(auditItem), requiresChildren)
    End Sub

    Public Sub Audit(ByVal auditItem As AuditItem, ByVal auditItemsDetail As AuditItemAttendanceList, ByVal requiresChildren As Boolean) Implements IAuditService.Audit
        AuditService.Audit(auditItem, auditItemsDetail, requiresChildren)
    End Sub

    Public Sub Audit(ByVal auditCategory As AuditCategory, ByVal auditEvent As AuditEvent, ByVal title As String, ByVal message As String, ByVal entityId As Integer) Implements IAuditService.Audit
        AuditService.Audit(auditCategory, auditEvent, title, message, entityId)
    End Sub

    Public Function GetStandardAuditItem(ByVal auditCategory As AuditCategory, ByVal auditEvent As AuditEvent, ByVal title As String, ByVal message As String, ByVal eventEntityID As Integer) As AuditItem Implements IAuditService.GetStandardAuditItem
        Return AuditService.GetStandardAuditItem(auditCategory, auditEvent, title, message, eventEntityID)
    End Function

    Public Sub Audit(ByVal category As AuditCategory, ByVal auditEvent As AuditEvent, ByVal auditText As String) Implements IAuditService.Audit
        AuditService.Audit(category, auditEvent, auditText)
    End Sub

#End Region

End Class
