Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.DataValidation
Imports Brinofen.BusinessObjects.DataValidation.Validate
Imports Brinofen.BusinessObjects.Validate

Namespace Global.Brinofen.Data.Core.DataValidation.Validate.Interfaces

    ''' <summary>
    ''' Seven per-day totals, each taking an MxDay and returning a ValidateAmount, plus a method
    ''' that lists the details of one validation and one that writes back a detail's amounts.
    ''' </summary>
    Public Interface IValidateDetailRepository
        Function GetDiscountTotal(ByVal businessDay As MxDay) As ValidateAmount
        Function GetGrossSalesTotal(ByVal businessDay As MxDay) As ValidateAmount
        Function GetNetSalesTotal(ByVal businessDay As MxDay) As ValidateAmount
        Function GetPromoTotal(ByVal businessDay As MxDay) As ValidateAmount
        Function GetRefundTotal(ByVal businessDay As MxDay) As ValidateAmount
        Function GetTaxTotal(ByVal businessDay As MxDay) As ValidateAmount
        Function GetVoidTotal(ByVal businessDay As MxDay) As ValidateAmount
        ''' <summary>
        ''' validationID is nullable here, unlike the Long taken by
        ''' IValidationDetailRepository.GetByValidationID.
        ''' </summary>
        Function ListByValidationID(ByVal validationID As Nullable(Of Long)) As ValidationDetailList
        ''' <summary>
        ''' Persists one detail object; no transaction parameter is offered.
        ''' </summary>
        Sub UpdateAmounts(ByVal detail As ValidationDetail)
    End Interface

End Namespace
