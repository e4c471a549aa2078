Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.DataValidation

Namespace Global.Brinofen.Data.Core.DataValidation.Validate

    Partial Public Class ValidateRepository
        Implements Brinofen.Data.Core.DataValidation.Validate.Interfaces.IValidateRepository

        Public Sub UpdateStatus(ByVal validationID As Object, ByVal calculatedStatus As Validation.StatusEnum) Implements Brinofen.Data.Core.DataValidation.Validate.Interfaces.IValidateRepository.UpdateStatus
            DataUtility.ExecuteNonQuery("Validate_UpdateStatus", RepositoryMapper.Parameters("validationID,calculatedStatus", validationID, calculatedStatus))
        End Sub
    End Class

End Namespace
