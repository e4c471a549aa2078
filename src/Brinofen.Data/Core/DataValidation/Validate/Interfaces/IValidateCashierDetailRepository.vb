Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.DataValidation
Imports Brinofen.BusinessObjects.DataValidation.Validate
Imports Brinofen.BusinessObjects.Validate

Namespace Global.Brinofen.Data.Core.DataValidation.Validate.Interfaces

    ''' <summary>
    ''' Per-shift counterpart of IValidateDetailRepository, which works per business day and also
    ''' offers refund and void totals. Every method here takes an MxShift and returns one
    ''' ValidateAmount; ValidateCashierDetailRepository implements it.
    ''' </summary>
    Public Interface IValidateCashierDetailRepository
        Function GetDiscountTotal(ByVal shift As MxShift) As ValidateAmount
        Function GetGrossSalesTotal(ByVal shift As MxShift) As ValidateAmount
        Function GetNetSalesTotal(ByVal shift As MxShift) As ValidateAmount
        Function GetPromoTotal(ByVal shift As MxShift) As ValidateAmount
        Function GetTaxTotal(ByVal shift As MxShift) As ValidateAmount
    End Interface

End Namespace
