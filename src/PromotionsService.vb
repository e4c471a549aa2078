' Shared wrappers around PromotionsData queries: reading all promotions or all promotion groups
' into a SimplePromotionList, inserting a promotion, and checking whether a title or number is
' already used by a promotion other than the excluded ID. Every call runs inside a Try that passes
' exceptions to the "Service Policy" exception policy and rethrows only when the policy says so.
' When the policy does not rethrow, each method returns the default it started with.
Imports System.Data.SqlClient

Public Class PromotionsService

    Public Shared Function GetAllPromotions() As Brinofen.BusinessObjects.PromotionsManager.SimplePromotionList

        Dim promotionCodeList As Brinofen.BusinessObjects.PromotionsManager.SimplePromotionList = Nothing

        Try


            ' The list is built from the reader while it is still open, and the Using block
            ' disposes the reader afterwards, even when construction throws.
            Using dr As IDataReader = Brinofen.Data.PromotionsData.qryMMSPromotion_GetAll_Reader(Nothing)

                promotionCodeList = New Brinofen.BusinessObjects.PromotionsManager.SimplePromotionList(dr)

            End Using
        Catch ex As Exception
            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return promotionCodeList

    End Function

    Public Shared Function InsertPromotion(simplePromo As Brinofen.BusinessObjects.PromotionsManager.SimplePromotion) As Integer

        ' Returned as -1 if the policy swallows an exception; otherwise it holds whatever the
        ' insert query returns. A Nothing simplePromo fails on the first member access inside the
        ' Try, so that failure also goes through the policy.
        Dim err As Integer = -1

        Try


            With simplePromo

                err = Brinofen.Data.PromotionsData.qryMMSPromotion_Insert(.PromotionGroup, .PromotionTitle, .PromotionNumber, .PromotionID, Nothing, 0, False)

            End With

        Catch ex As Exception
            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return err
    End Function

    Public Shared Function GetAllPromotionGroups() As Brinofen.BusinessObjects.PromotionsManager.SimplePromotionList

        Dim promotionCodeList As Brinofen.BusinessObjects.PromotionsManager.SimplePromotionList = Nothing

        Try


            Using dr As IDataReader = Brinofen.Data.PromotionsData.qryMMSPromotion_GetPromotionGroups_Reader(Nothing)

                promotionCodeList = New Brinofen.BusinessObjects.PromotionsManager.SimplePromotionList(dr)

            End Using
        Catch ex As Exception
            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return promotionCodeList

    End Function

    Public Shared Function CheckPromotionNameExists(promotionTitle As String, excludePromotionID As Long) As Boolean
        ' Defaults to 0, so a swallowed exception reports the title as not existing.
        Dim checkResult As Integer
        Try
            checkResult = Brinofen.Data.PromotionsData.qryMMSPromotion_CheckPromotionNameExists_Scalar(promotionTitle, excludePromotionID, Nothing)

        Catch ex As Exception
            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        ' Only an exact 1 counts as a match; for example, a result of 0 or 2 yields False.
        Return checkResult = 1

    End Function


    Public Shared Function CheckPromotionNumberExists(promotionNumber As Integer, excludePromotionID As Long) As Boolean
        ' Defaults to False, so a swallowed exception reports the number as not taken.
        Dim checkResult As Boolean
        Try
            checkResult = Brinofen.Data.PromotionsData.qryMMSPromotion_CheckPromotionNumberExists_Scalar(promotionNumber, excludePromotionID, Nothing)

        Catch ex As Exception
            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return checkResult

    End Function


End Class
