' Deletes the labour detail rows tied to one attend shift through TransactionLabourData. It
' returns the data layer's integer, or -1 when the "Service Policy" swallows an exception.
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling
Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.Sales
Imports Brinofen.Core.Services
Imports Brinofen.Data
Imports System.Data.SqlClient

Public Class TransactionLabourDetailService

    Public Shared Function DeleteByAttendShiftID(ByVal attendShiftID As Long) As Integer
        Dim ret As Integer = -1
        Try
            ret = Brinofen.Data.TransactionLabourData.qryRENVATECTransactionLabourDetail_Delete_ByAttendShiftID(attendShiftID, Nothing, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return ret
    End Function

End Class
