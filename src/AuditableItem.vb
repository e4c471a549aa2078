' Audit item that never has detail rows. AuditDetails has no Return, so it yields the Integer
' default 0 and Audit never flags children, while the detail and column methods return Nothing.
Imports Brinofen.BusinessObjects

Public Class AuditableItem
    Inherits AuditableItemBase

    Public Sub New(ByVal item As AuditItem, Optional ByVal placeHolder As AuditItem = Nothing)
        ItemToAudit = item
    End Sub

    Protected Overrides Function AuditDetails() As Integer

    End Function

    Public Overrides Function GetDetails(ByVal auditID As Long) As System.Data.DataSet
        Return Nothing
    End Function

    Public Overrides Function GetColumnNames() As System.Collections.Generic.List(Of String)
        Return Nothing
    End Function

    Public Overrides Function GetHeaderNames() As System.Collections.Generic.List(Of String)
        Return Nothing
    End Function

End Class
