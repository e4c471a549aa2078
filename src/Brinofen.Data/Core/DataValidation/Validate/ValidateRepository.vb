Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.DataValidation
Imports Brinofen.Data.Core.DataValidation.Validate.Interfaces

Namespace Global.Brinofen.Data.Core.DataValidation.Validate

    Partial Public Class ValidateRepository
        Implements IValidateRepository

        ''' <summary>
        ''' No transaction argument is accepted, unlike IValidationDetailRepository.UpdateStatus.
        ''' </summary>
        Public Sub UpdateStatus(ByVal validationID As Nullable(Of Long), ByVal calculatedStatus As Validation.StatusEnum) Implements IValidateRepository.UpdateStatus
            ' The names pair positionally with validationID and calculatedStatus; the enum value
            ' is handed to RepositoryMapper unchanged, and the ExecuteNonQuery result is
            ' discarded.
            DataUtility.ExecuteNonQuery("Validate_UpdateStatus", RepositoryMapper.Parameters("validationID,calculatedStatus", validationID, calculatedStatus))
        End Sub
    End Class

End Namespace
