Namespace Global.Brinofen.BusinessObjects.Core

    ''' <summary>The enterprise order import's codes for its audit lines.</summary>
    Public NotInheritable Class Define

        Public Enum AuditActionType
            Add = 1
        End Enum

        ''' <summary>
        ''' The numbers are explicit and not consecutive, with ConstraintError at 4 and nothing
        ''' between 1 and 4, so any new member must choose its code deliberately.
        ''' </summary>
        Public Enum DataImportErrorSeverity
            Information = 1
            ConstraintError = 4
        End Enum

        Public Enum AuditActionStatus
            Successful = 1
        End Enum

        ''' <summary>
        ''' The private constructor stops the class from being instantiated, so it serves only as a
        ''' container for the three enums.
        ''' </summary>
        Private Sub New()
        End Sub

    End Class

End Namespace
