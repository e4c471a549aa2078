' Recalculates or inserts the financial amounts of a banking close by passing its parameters to
' query wrappers in the data layer. The BankingClose overload looks up the open and close times
' for the banking date through MXDayService, then hands everything to the general UpdateAmounts.
' That method chooses either the business-day query or the open/close window query. Each method
' starts with a result of -1 and sends exceptions through the "Service Policy" exception policy;
' when the policy does not ask for a rethrow, the caller gets -1.
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling
Imports RENVATEC.Utilities
Imports Brinofen.Data.CashManagement.BankingCloseFinancialData
Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.CashManagement


Namespace CashManagement
  Public Class BankingCloseFinancialService


    Public Shared Function UpdateAmounts(ByVal bankingClose As BankingClose, _
                                         ByVal useBusinessDayLogic As Boolean) As Integer
      Dim openDate As Date
      Dim closeDate As Date
      ' The dates passed on below are whatever this call leaves in openDate and closeDate, which
      ' start at the default Date value.
      Brinofen.Services.MXDayService.GetForCalendarDay(bankingClose.EntityID, bankingClose.BankingDate, openDate, closeDate, Nothing)

      ' Always uses the Banking financial type, and BankingDate serves as both the lookup date
      ' above and the businessDay argument.
      Return UpdateAmounts(bankingClose.BankingCloseID, _
                           FinancialType.Type.Banking, _
                           bankingClose.EntityID, _
                           openDate, _
                           closeDate, _
                           bankingClose.BankingDate, _
                           useBusinessDayLogic)

    End Function

    Public Shared Function UpdateAmounts(ByVal bankingCloseID As Long, _
                                          ByVal financialTypeEnum As FinancialType.Type, _
                                          ByVal entityID As Long, _
                                          ByVal openDate As Date, _
                                          ByVal closeDate As Date, _
                                          ByVal businessDay As Date, _
                                          ByVal useBusinessDayLogic As Boolean) As Integer
      Dim result As Integer = -1

      Try
        ' With business-day logic only businessDay chooses the data and openDate and closeDate are
        ' ignored; otherwise the open/close window is passed together with businessDay.
        If useBusinessDayLogic Then
          result = qryRENVATECBankingCloseFinancial_UpdateAmountsByBusinessDay(bankingCloseID, financialTypeEnum, entityID, businessDay, Nothing, 0, False)
        Else
          result = qryRENVATECBankingCloseFinancial_UpdateAmounts(bankingCloseID, financialTypeEnum, entityID, openDate, closeDate, businessDay, Nothing, 0, False)
        End If

      Catch ex As Exception
        ' Throw with no argument rethrows the original exception and keeps its stack trace; if the
        ' policy handles the exception instead, the -1 set above is returned.
        If ExceptionPolicy.HandleException(ex, "Service Policy") Then
          Throw
        End If

      End Try

      Return result
    End Function

    ''' <summary>
    ''' Takes the same window arguments as the non-business-day update, but has no business-day
    ''' variant.
    ''' </summary>
    Public Shared Function InsertAmounts(ByVal bankingCloseID As Long, _
                                         ByVal financialTypeEnum As FinancialType.Type, _
                                         ByVal entityID As Long, _
                                         ByVal openDate As Date, _
                                         ByVal closeDate As Date, _
                                         ByVal businessDay As Date) As Integer
      Dim result As Integer = -1

      Try
        result = qryRENVATECBankingCloseFinancial_InsertAmounts(bankingCloseID, _
                                                           financialTypeEnum, _
                                                           entityID, openDate, _
                                                           closeDate, businessDay, _
                                                           Nothing, 0, False)
      Catch ex As Exception
        If ExceptionPolicy.HandleException(ex, "Service Policy") Then
          Throw
        End If

      End Try

      Return result

    End Function

    ''' <summary>
    ''' Sets the single amount for one financial group of the close, rather than recalculating every
    ''' amount as UpdateAmounts does.
    ''' </summary>
    Public Shared Function UpdateAmount(ByVal BankingCloseID As Long, ByVal financialGroupID As Short, ByVal Amount As Decimal) As Integer
      Dim Result As Integer = -1
      Try
        Result = qryRENVATECBankingCloseFinancial_UpdateAmount(BankingCloseID, financialGroupID, Amount, Nothing, 0, False)
      Catch ex As Exception
        If ExceptionPolicy.HandleException(ex, "Service Policy") Then
          Throw
        End If
      End Try
      Return Result
    End Function

  End Class
End Namespace
