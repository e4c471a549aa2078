Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.DataValidation
Imports Brinofen.BusinessObjects.DataValidation.Validate
Imports Brinofen.BusinessObjects.Validate
Imports Brinofen.Data.Core.DataValidation.Validate.Interfaces

Namespace Global.Brinofen.Data.Core.DataValidation.Validate

    Partial Public Class ValidateCustomDetailRepository
        Implements IValidateCustomDetailRepository

        Public Function GetValidationAmount(ByVal detail As ValidationDetail, ByVal businessDay As MxDay) As ValidateAmount Implements IValidateCustomDetailRepository.GetValidationAmount
            ' The detail and the business day go to RepositoryMapper.Parameters paired
            ' positionally with the names detail and businessDay, so reordering either list would
            ' swap them.
            Using reader As IDataReader = DataUtility.ExecuteReader("ValidateCustomDetail_GetValidationAmount", RepositoryMapper.Parameters("detail,businessDay", detail, businessDay))
                ' The Using block disposes the reader only after ReadObject has built the
                ' ValidateAmount, so the returned object stays usable.
                Return RepositoryMapper.ReadObject(Of ValidateAmount)(reader)
            End Using
        End Function
    End Class

End Namespace
