Namespace Global.Brinofen.BusinessObjects

    ''' <summary>The codes that data imports write into their audit lines.</summary>
    Public NotInheritable Class Audit

        ''' <summary>
        ''' Audit only groups these nested code sets. The private constructor below keeps code
        ''' outside the class from creating an Audit.
        ''' </summary>
        Public Enum AuditActionType
            Update = 1
            Skip = 2
        End Enum

        Public Enum AuditEntryCode
            Import_Insert = 1
            Import_Update = 2
            Update_Error = 3
        End Enum

        Public Enum AuditEntryType
            Import_Action = 1
            Import_Failure = 2
        End Enum

        Public Enum AuditEventType
            DataImport = 1
        End Enum

        ''' <summary>
        ''' Private, so only the enums are used from outside.
        ''' </summary>
        Private Sub New()
        End Sub

    End Class

End Namespace
