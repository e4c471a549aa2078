Namespace Global.Brinofen.BusinessObjects.DataValidation

    ''' <summary>Which validations ListAllReadyToRun picks up.</summary>
    Public Enum ValidationType
        CFAEODCheckSumReady
    End Enum

End Namespace
