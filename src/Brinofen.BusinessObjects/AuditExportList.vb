Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' A plain list of AuditExport entries with no added members.
    ''' </summary>
    <Serializable()>
    Public Class AuditExportList
        Inherits List(Of AuditExport)
    End Class

End Namespace
