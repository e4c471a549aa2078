' Shared wrappers around PromotionData calls that list, add and remove the sales items linked to a
' promotion. Each call runs inside a Try that passes exceptions to the "Service Policy" exception
' policy. The exception is rethrown only when the policy asks for it; otherwise the method falls
' through and returns its starting default.
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling
Imports Brinofen.BusinessObjects
Imports Brinofen.Data
Imports System.Data.SqlClient

Public Class PromotionService

    Public Shared Function ListPromotionSalesItem(promotionID As Long) As DataSet
        Dim ds As DataSet = Nothing
        Try
            ds = PromotionData.qryMMSPromotionSalesItem_Select(promotionID, "table0", Nothing, Nothing, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        ' The data set reaches the caller only if ServicesUtility.DataSetValid accepts it;
        ' otherwise the caller gets Nothing.
        If ServicesUtility.DataSetValid(ds) Then
            Return ds
        Else
            Return Nothing
        End If
    End Function

    Public Shared Function PromotionSalesItem_Insert(promotionID As Long, salesItemID As Long) As Integer
        ' Stays -1 if the policy swallows an exception thrown by the data call.
        Dim rowsAffected As Integer = -1
        Try
            rowsAffected = PromotionData.qryMMSPromotionSalesItem_Insert(promotionID, salesItemID, Nothing, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return rowsAffected
    End Function

    Public Shared Function PromotionSalesItem_Delete(promotionID As Long, salesItemID As Long) As Integer
        Dim rowsAffected As Integer = -1
        Try
            rowsAffected = PromotionData.qryMMSPromotionSalesItem_Delete(promotionID, salesItemID, Nothing, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return rowsAffected
    End Function

End Class
