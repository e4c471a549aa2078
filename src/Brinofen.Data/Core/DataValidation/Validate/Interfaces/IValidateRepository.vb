Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.DataValidation

Namespace Global.Brinofen.Data.Core.DataValidation.Validate.Interfaces

    Public Interface IValidateRepository
        ''' <summary>
        ''' Takes the status as a Validation.StatusEnum value and the ID as nullable, with no
        ''' transaction parameter, unlike IValidationDetailRepository.UpdateStatus.
        ''' </summary>
        Sub UpdateStatus(ByVal validationID As Nullable(Of Long), ByVal calculatedStatus As Validation.StatusEnum)
    End Interface

End Namespace
