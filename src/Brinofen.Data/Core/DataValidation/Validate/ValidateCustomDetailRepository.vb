Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.DataValidation
Imports Brinofen.BusinessObjects.DataValidation.Validate
Imports Brinofen.BusinessObjects.Validate

Namespace Global.Brinofen.Data.Core.DataValidation.Validate

    Partial Public Class ValidateCustomDetailRepository
        Implements Brinofen.Data.Core.DataValidation.Validate.Interfaces.IValidateCustomDetailRepository

        Public Function GetValidationAmount(ByVal detail As ValidationDetail, ByVal businessDay As MxDay) As ValidateAmount Implements Brinofen.Data.Core.DataValidation.Validate.Interfaces.IValidateCustomDetailRepository.GetValidationAmount
            Using reader As IDataReader = DataUtility.ExecuteReader("ValidateCustomDetail_GetValidationAmount", RepositoryMapper.Parameters("detail,businessDay", detail, businessDay))
                Return RepositoryMapper.ReadObject(Of ValidateAmount)(reader)
            End Using
        End Function
    End Class

End Namespace
