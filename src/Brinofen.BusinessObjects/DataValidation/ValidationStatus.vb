Namespace Global.Brinofen.BusinessObjects.DataValidation

    ''' <summary>The outcome recorded on a validation once its checksums are compared.</summary>
    Public Enum ValidationStatus
        QUAREBEXCheckSumSuccess = 1
        QUAREBEXCheckSumFailed
    End Enum

End Namespace
