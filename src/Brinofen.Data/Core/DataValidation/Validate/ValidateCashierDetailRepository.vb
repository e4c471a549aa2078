Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.DataValidation
Imports Brinofen.BusinessObjects.DataValidation.Validate
Imports Brinofen.BusinessObjects.Validate
Imports Brinofen.Data.Core.DataValidation.Validate.Interfaces

Namespace Global.Brinofen.Data.Core.DataValidation.Validate

    Partial Public Class ValidateCashierDetailRepository
        Implements IValidateCashierDetailRepository

        ''' <summary>
        ''' Each method here follows one pattern: run a procedure named after the method with
        ''' parameters built from the shift, map the reader with RepositoryMapper.ReadObject into a
        ''' ValidateAmount, and dispose the reader.
        ''' </summary>
        Public Function GetDiscountTotal(ByVal shift As MxShift) As ValidateAmount Implements IValidateCashierDetailRepository.GetDiscountTotal
            ' The Using block disposes the reader even though Return leaves from inside it, so the
            ' reader is closed after mapping even if ReadObject throws.
            Using reader As IDataReader = DataUtility.ExecuteReader("ValidateCashierDetail_GetDiscountTotal", RepositoryMapper.Parameters("shift", shift))
                ' ReadObject must finish reading before the Using block ends; returning the mapped
                ' object rather than the reader is what makes disposing it here possible.
                Return RepositoryMapper.ReadObject(Of ValidateAmount)(reader)
            End Using
        End Function

        Public Function GetGrossSalesTotal(ByVal shift As MxShift) As ValidateAmount Implements IValidateCashierDetailRepository.GetGrossSalesTotal
            ' RepositoryMapper.Parameters is given the whole MxShift under the name shift; which
            ' fields of the shift reach the procedure is decided there.
            Using reader As IDataReader = DataUtility.ExecuteReader("ValidateCashierDetail_GetGrossSalesTotal", RepositoryMapper.Parameters("shift", shift))
                Return RepositoryMapper.ReadObject(Of ValidateAmount)(reader)
            End Using
        End Function

        Public Function GetNetSalesTotal(ByVal shift As MxShift) As ValidateAmount Implements IValidateCashierDetailRepository.GetNetSalesTotal
            ' Same pattern; only the procedure name differs.
            Using reader As IDataReader = DataUtility.ExecuteReader("ValidateCashierDetail_GetNetSalesTotal", RepositoryMapper.Parameters("shift", shift))
                Return RepositoryMapper.ReadObject(Of ValidateAmount)(reader)
            End Using
        End Function

        Public Function GetPromoTotal(ByVal shift As MxShift) As ValidateAmount Implements IValidateCashierDetailRepository.GetPromoTotal
            ' Same pattern, using the promo procedure.
            Using reader As IDataReader = DataUtility.ExecuteReader("ValidateCashierDetail_GetPromoTotal", RepositoryMapper.Parameters("shift", shift))
                Return RepositoryMapper.ReadObject(Of ValidateAmount)(reader)
            End Using
        End Function

        Public Function GetTaxTotal(ByVal shift As MxShift) As ValidateAmount Implements IValidateCashierDetailRepository.GetTaxTotal
            ' Only the procedure name distinguishes these methods, so a new per-shift total needs
            ' a matching ValidateCashierDetail_ procedure and a new interface member.
            Using reader As IDataReader = DataUtility.ExecuteReader("ValidateCashierDetail_GetTaxTotal", RepositoryMapper.Parameters("shift", shift))
                Return RepositoryMapper.ReadObject(Of ValidateAmount)(reader)
            End Using
        End Function
    End Class

End Namespace
