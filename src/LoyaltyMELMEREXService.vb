' Wraps two rewards readers that each return a customer row followed by a second result set of
' card or balance data. CustomerLoginOrCreate returns Nothing when either result set is empty or
' when the exception policy absorbs an error. GetCustomerRewardsBalance reports any failure as the
' same authorization exception.
Imports Brinofen.BusinessObjects
Imports Brinofen.Data
Imports System.Data
Imports System.Data.SqlClient

Public Class LoyaltyMELMEREXService

    Public Shared Function CustomerLoginOrCreate(schemeName As String, cardNumber As String, pINCode As String, entityID As Integer, customerPassword As String) As CustomerCard
        Dim rewardsCustomerWithCards As CustomerCard = Nothing
        ' Computed outside the Try, so an error from the time lookup reaches the caller without
        ' passing through the exception policy.
        Dim localEntityTime As Date = EntityService.GetLocalEntityTime(entityID)
        Try

            Using reader As IDataReader = CustomerData.qryRENVATECRewardsCustomerLoginOrCreate_ByCardNumberPINPassword_Reader(schemeName, cardNumber, pINCode, localEntityTime, entityID, customerPassword, Nothing)
                If reader.Read Then
                    Dim customerInfo As New CustomerInformation(reader, False)

                    ' A customer row without a following card row still yields Nothing, since
                    ' CustomerCard is built only when both rows are read.
                    If reader.NextResult AndAlso reader.Read Then
                        Dim rewardsCustomerCards As New RewardsCustomerCards(reader, True)
                        rewardsCustomerWithCards = New CustomerCard(customerInfo, rewardsCustomerCards)
                    End If
                End If

            End Using
        Catch ex As Exception
            ' The exception is rethrown only when the "Service Policy" policy asks for it;
            ' otherwise the method returns Nothing.
            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return rewardsCustomerWithCards
    End Function

    Public Shared Function GetCustomerRewardsBalance(ByVal schemeName As String, ByVal cardNumber As String, ByVal pINCode As String, ByVal customerPassword As String) As CustomerRewardsBalance
        Dim customerRewardsBalance As CustomerRewardsBalance = Nothing
        Try
            Using reader As IDataReader = RewardsData.qryRENVATECRewardsCustomerCards_GetByCardNumberPINPassword_Reader(schemeName, cardNumber, pINCode, customerPassword, Nothing)
                If reader.Read Then
                    Dim customerInfo As New CustomerInformation(reader, False)

                    Dim rewardsBalance As RewardsBalance
                    ' A missing balance result set is allowed, and the customer is returned with a
                    ' Nothing balance.
                    If reader.NextResult AndAlso reader.Read Then
                        rewardsBalance = New RewardsBalance(reader, True)
                    Else
                        rewardsBalance = Nothing
                    End If
                    customerRewardsBalance = New CustomerRewardsBalance(customerInfo, rewardsBalance)
                Else
                    Throw New ApplicationException("Customer authorization failed")
                End If
            End Using
        Catch
            ' Every exception, including the one thrown above for a missing customer row, is
            ' replaced by this one, so callers see a single kind of failure.
            Throw New ApplicationException("Customer authorization failed")

        End Try
        Return customerRewardsBalance
    End Function

End Class
