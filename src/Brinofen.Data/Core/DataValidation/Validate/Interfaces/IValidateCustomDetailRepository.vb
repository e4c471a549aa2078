Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.DataValidation
Imports Brinofen.BusinessObjects.DataValidation.Validate
Imports Brinofen.BusinessObjects.Validate

Namespace Global.Brinofen.Data.Core.DataValidation.Validate.Interfaces

    Public Interface IValidateCustomDetailRepository
        ''' <summary>
        ''' Unlike the fixed totals in IValidateDetailRepository, the amount here depends on the
        ''' given detail as well as on the business day.
        ''' </summary>
        Function GetValidationAmount(ByVal detail As ValidationDetail, ByVal businessDay As MxDay) As ValidateAmount
    End Interface

End Namespace
