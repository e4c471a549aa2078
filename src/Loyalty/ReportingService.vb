' Builds loyalty report lists for a fiscal period or a date range by querying a multidimensional
' data source and wrapping each returned row in a business object. The tracking methods first turn
' a comma-separated ownership list into an MDX member set using ToOwnershipMemberSet. The
' ten-visit tracking method then fills in pending-reward counts from a second, relational reader
' by matching period end dates. Each public method passes exceptions to the "Service Policy"
' handler and rethrows only when that policy asks for it.
Imports Brinofen.BusinessObjects.Loyalty
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling

Namespace Loyalty
    Public Class ReportingService
        ''' <summary>
        ''' Returns the standard scheme rows followed by the ten-visit scheme rows. When the first
        ''' query has no rows, one default object takes their place, but an empty ten-visit result
        ''' adds nothing.
        ''' </summary>
        Public Shared Function GetMonthlyBenefitsScheme(ByVal fiscalYear As String, ByVal periodNo As String) As List(Of LoyaltyMonthlyBenefitScheme)

            Dim lst As New List(Of LoyaltyMonthlyBenefitScheme)

            Try
                Dim ds As DataSet = Brinofen.MdxData.Welmera.WelmeraMdxData.GetMonthlyBenefitsScheme(fiscalYear, periodNo)

                If ds.Tables(0).Rows.Count = 0 Then
                    lst.Add(New LoyaltyMonthlyBenefitScheme())
                Else
                    For Each dr As DataRow In ds.Tables(0).Rows
                        lst.Add(New LoyaltyMonthlyBenefitScheme(dr))
                    Next

                End If
                'gets monthly benefots schemes for 10 visits tenure

                Dim ds10 As DataSet = Brinofen.MdxData.Welmera.WelmeraMdxData.GetMonthlyBenefitsScheme10Visits(fiscalYear, periodNo)

                If ds10.Tables(0).Rows.Count > 0 Then
                    For Each dr As DataRow In ds10.Tables(0).Rows
                        lst.Add(New LoyaltyMonthlyBenefitScheme(dr))
                    Next
                End If

            Catch ex As Exception
                ' When the policy does not ask for a rethrow, the method returns the list as it
                ' stood at the failure, which may be empty or partial.
                If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                    Throw
                End If
            End Try

            Return lst

        End Function

        Public Shared Function GetMonthlyTracking10Visits(ByVal startDate As Date, ByVal endDate As Date, ByVal ownershipList As String) As List(Of LoyaltyMonthlyTracking)

            Dim lst As New List(Of LoyaltyMonthlyTracking)
            Dim yetToEarnedObject As LoyaltyTenVisitYetToBeEarnedList = Nothing

            ' The conversion runs before the Try, so any exception it raises skips the exception
            ' policy.
            Dim newOwnershipList As String = Nothing
            'convert ownershipList variable to MDX format
            newOwnershipList = ToOwnershipMemberSet(ownershipList)

            Try
                Dim ds As DataSet = Brinofen.MdxData.Welmera.WelmeraMdxData.GetMonthlyTracking10Visits(startDate, endDate, newOwnershipList, 5)

                If ds.Tables(0).Rows.Count = 0 Then
                    lst.Add(New LoyaltyMonthlyTracking())
                Else
                    For Each dr As DataRow In ds.Tables(0).Rows
                        lst.Add(New LoyaltyMonthlyTracking(dr))
                    Next

                End If
                'fetch all customers who have earned 10 visits badge but yet not been rewarded with 10 visits
                'RewardYetToEarn property will provide us number of customers yet to be rewarded for 10 visits badge for given 4 weeks period of time
                Using result As IDataReader = Brinofen.Data.LoyaltySchemeData.qryRENVATECReportData_LoyaltyVisitsYetToEarnCoupons_Reader(startDate, endDate, ownershipList, 5, Nothing)
                    ' The reader query above is given the original comma-separated ownershipList,
                    ' not the MDX member set used for the cube query.
                    yetToEarnedObject = New LoyaltyTenVisitYetToBeEarnedList(result)
                End Using

                ' Each tracking row takes PendingCounter from the pending row whose period end
                ' equals its AsOfDate. If several rows match, the last one wins, and tracking rows
                ' with no match keep their existing RewardYetToEarn.
                For Each loyaltyRecord As LoyaltyMonthlyTracking In lst
                    For Each rowRecord As LoyaltyTenVisitYetToBeEarned In yetToEarnedObject
                        If loyaltyRecord.AsOfDate = rowRecord.iPeriodEnd_dt Then
                            loyaltyRecord.RewardYetToEarn = rowRecord.PendingCounter
                        End If
                    Next
                Next

            Catch ex As Exception
                If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                    Throw
                End If
            End Try

            Return lst

        End Function

        Public Shared Function GetMonthlyTrackingBuy3(ByVal startDate As Date, ByVal endDate As Date, ByVal ownershipList As String) As List(Of LoyaltyMonthlyTracking)

            Dim lst As New List(Of LoyaltyMonthlyTracking)

            Dim newOwnershipList As String
            'convert ownershipList variable to MDX format
            newOwnershipList = ToOwnershipMemberSet(ownershipList)

            Try
                ' Same shape as the ten-visit query, but it passes 4 where that method passes 5,
                ' and it does no pending-reward merge.
                Dim ds As DataSet = Brinofen.MdxData.Welmera.WelmeraMdxData.GetMonthlyTracking(startDate, endDate, newOwnershipList, 4)

                If ds.Tables(0).Rows.Count = 0 Then
                    lst.Add(New LoyaltyMonthlyTracking())
                Else
                    For Each dr As DataRow In ds.Tables(0).Rows
                        lst.Add(New LoyaltyMonthlyTracking(dr))
                    Next

                End If

            Catch ex As Exception
                If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                    Throw
                End If
            End Try

            Return lst

        End Function

        ''' <summary>
        ''' Wraps each key as an ownership member and doubles any closing bracket so that a key
        ''' cannot end the member name early. For example, "A,B]" becomes "[Customer
        ''' Entities].[Ownership].&amp;[A],[Customer Entities].[Ownership].&amp;[B]]]". Keys are not
        ''' trimmed, so a space after a comma stays inside the brackets.
        ''' </summary>
        Private Shared Function ToOwnershipMemberSet(ByVal ownershipList As String) As String
            Dim keys As String() = ownershipList.Split(","c)
            For i As Integer = 0 To keys.Length - 1
                keys(i) = "[Customer Entities].[Ownership].&[" + keys(i).Replace("]", "]]") + "]"
            Next
            Return String.Join(",", keys)
        End Function

    End Class
End Namespace
