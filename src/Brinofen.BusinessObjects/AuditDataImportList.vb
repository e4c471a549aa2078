Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' A list of AuditDataImport lines with no added members or reader constructor.
    ''' </summary>
    <Serializable()>
    Public Class AuditDataImportList
        Inherits List(Of AuditDataImport)
    End Class

End Namespace
