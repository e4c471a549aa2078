Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' The kind of operation an audit line records; imports pass it to AuditDataImport as the
    ''' event type. The number is inferred, the code only names Import.
    ''' </summary>
    Public Enum MxOperationalType As Integer
        Import = 1
    End Enum

End Namespace
