Namespace Interfaces
    Public Interface IAuditLogService
        ''' <summary>
        ''' Writes one audit row; here entity is a String, not a numeric ID.
        ''' </summary>
        Function Insert(auditDateTime As Date, auditType As String, title As String, auditNote As String, auditQuantity As Double, auditValue As Double, entity As String) As Integer
    End Interface
End Namespace
