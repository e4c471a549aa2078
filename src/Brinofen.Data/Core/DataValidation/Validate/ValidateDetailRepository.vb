Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.DataValidation
Imports Brinofen.BusinessObjects.DataValidation.Validate
Imports Brinofen.BusinessObjects.Validate
Imports Brinofen.Data.Core.DataValidation.Validate.Interfaces

Namespace Global.Brinofen.Data.Core.DataValidation.Validate

    Partial Public Class ValidateDetailRepository
        Implements IValidateDetailRepository

        ''' <summary>
        ''' Every total here runs a ValidateDetail_ procedure named after the method and passes the
        ''' whole MxDay as businessDay. It then maps the reader to one ValidateAmount before the
        ''' Using block disposes the reader, even on an exception.
        ''' </summary>
        Public Function GetDiscountTotal(ByVal businessDay As MxDay) As ValidateAmount Implements IValidateDetailRepository.GetDiscountTotal
            Using reader As IDataReader = DataUtility.ExecuteReader("ValidateDetail_GetDiscountTotal", RepositoryMapper.Parameters("businessDay", businessDay))
                Return RepositoryMapper.ReadObject(Of ValidateAmount)(reader)
            End Using
        End Function

        ''' <summary>
        ''' Gross, net, discount, promo, refund, tax and void totals all share one signature, so
        ''' callers can handle them alike.
        ''' </summary>
        Public Function GetGrossSalesTotal(ByVal businessDay As MxDay) As ValidateAmount Implements IValidateDetailRepository.GetGrossSalesTotal
            Using reader As IDataReader = DataUtility.ExecuteReader("ValidateDetail_GetGrossSalesTotal", RepositoryMapper.Parameters("businessDay", businessDay))
                Return RepositoryMapper.ReadObject(Of ValidateAmount)(reader)
            End Using
        End Function

        ''' <summary>
        ''' The procedure receives whatever parameters RepositoryMapper derives from the MxDay
        ''' object, not a plain date.
        ''' </summary>
        Public Function GetNetSalesTotal(ByVal businessDay As MxDay) As ValidateAmount Implements IValidateDetailRepository.GetNetSalesTotal
            Using reader As IDataReader = DataUtility.ExecuteReader("ValidateDetail_GetNetSalesTotal", RepositoryMapper.Parameters("businessDay", businessDay))
                Return RepositoryMapper.ReadObject(Of ValidateAmount)(reader)
            End Using
        End Function

        ''' <summary>
        ''' Same pattern, using the promo procedure.
        ''' </summary>
        Public Function GetPromoTotal(ByVal businessDay As MxDay) As ValidateAmount Implements IValidateDetailRepository.GetPromoTotal
            Using reader As IDataReader = DataUtility.ExecuteReader("ValidateDetail_GetPromoTotal", RepositoryMapper.Parameters("businessDay", businessDay))
                Return RepositoryMapper.ReadObject(Of ValidateAmount)(reader)
            End Using
        End Function

        ''' <summary>
        ''' Refund and void totals exist only at day level; IValidateCashierDetailRepository has no
        ''' per-shift versions of them.
        ''' </summary>
        Public Function GetRefundTotal(ByVal businessDay As MxDay) As ValidateAmount Implements IValidateDetailRepository.GetRefundTotal
            Using reader As IDataReader = DataUtility.ExecuteReader("ValidateDetail_GetRefundTotal", RepositoryMapper.Parameters("businessDay", businessDay))
                Return RepositoryMapper.ReadObject(Of ValidateAmount)(reader)
            End Using
        End Function

        ''' <summary>
        ''' Same pattern, using the tax procedure.
        ''' </summary>
        Public Function GetTaxTotal(ByVal businessDay As MxDay) As ValidateAmount Implements IValidateDetailRepository.GetTaxTotal
            Using reader As IDataReader = DataUtility.ExecuteReader("ValidateDetail_GetTaxTotal", RepositoryMapper.Parameters("businessDay", businessDay))
                Return RepositoryMapper.ReadObject(Of ValidateAmount)(reader)
            End Using
        End Function

        ''' <summary>
        ''' Same pattern, using the void procedure, the last of the seven day totals.
        ''' </summary>
        Public Function GetVoidTotal(ByVal businessDay As MxDay) As ValidateAmount Implements IValidateDetailRepository.GetVoidTotal
            Using reader As IDataReader = DataUtility.ExecuteReader("ValidateDetail_GetVoidTotal", RepositoryMapper.Parameters("businessDay", businessDay))
                Return RepositoryMapper.ReadObject(Of ValidateAmount)(reader)
            End Using
        End Function

        ''' <summary>
        ''' Unlike the totals, this maps the reader with ReadList into a ValidationDetailList;
        ''' validationID is nullable and is passed to RepositoryMapper as given.
        ''' </summary>
        Public Function ListByValidationID(ByVal validationID As Nullable(Of Long)) As ValidationDetailList Implements IValidateDetailRepository.ListByValidationID
            ' The reader is disposed by the Using block once ReadList has built the list.
            Using reader As IDataReader = DataUtility.ExecuteReader("ValidateDetail_ListByValidationID", RepositoryMapper.Parameters("validationID", validationID))
                Return RepositoryMapper.ReadList(Of ValidationDetailList)(reader)
            End Using
        End Function

        ''' <summary>
        ''' Sends the detail to ValidateDetail_UpdateAmounts through RepositoryMapper and discards
        ''' the ExecuteNonQuery result, so callers learn nothing about how many rows changed.
        ''' </summary>
        Public Sub UpdateAmounts(ByVal detail As ValidationDetail) Implements IValidateDetailRepository.UpdateAmounts
            DataUtility.ExecuteNonQuery("ValidateDetail_UpdateAmounts", RepositoryMapper.Parameters("detail", detail))
        End Sub
    End Class

End Namespace
