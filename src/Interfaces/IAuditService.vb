Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.AuditItem

Namespace Interfaces
    Public Interface IAuditService
        ''' <summary>
        ''' Audit is overloaded: a whole AuditItem with a children flag, the same with attendance
        ''' detail, category and event with an entity ID, or text only.
        ''' </summary>
        Sub Audit(auditItem As AuditItem, requiresChildren As Boolean)
        Sub Audit(auditItem As AuditItem, auditItemsDetail As AuditItemAttendanceList, requiresChildren As Boolean)
        Sub Audit(auditCategory As AuditCategory, auditEvent As AuditEvent, title As String, message As String, entityId As Integer)
        ''' <summary>
        ''' Takes the same arguments as the five-argument Audit but returns an AuditItem, the type
        ''' that the first overload accepts.
        ''' </summary>
        Function GetStandardAuditItem(auditCategory As AuditCategory, auditEvent As AuditEvent, title As String, message As String, eventEntityID As Integer) As AuditItem
        Sub Audit(category As AuditCategory, auditEvent As AuditEvent, auditText As String)
    End Interface
End Namespace
