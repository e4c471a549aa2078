Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Same codes as AuditActionType: Insert is 1 and Update is 2.
    ''' </summary>
    Public Enum AuditImportActionTypes
        Insert = 1
        Update = 2
    End Enum

End Namespace
