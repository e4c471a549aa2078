' Thin service layer over CashDepositsData for cash deposit records: two weekly listing queries
' that return a DataSet, plus insert, update and delete calls that return an integer result. Each
' method wraps one data call in the same pattern. Exceptions go through the Enterprise Library
' "Service Policy" and are rethrown only when the policy says so. Otherwise they are swallowed and
' the method falls back to its default result. The methods share no state and can be called in any
' order.
Imports Brinofen.Common
Imports Brinofen.Data


Public Class CashDepositsService

    ''' <summary>
    ''' Lists the deposits for one entity, fiscal year and period, loaded into a table named
    ''' "table0". Returns Nothing in two cases: when the policy swallows a failure, since ds is
    ''' still Nothing, and when ServicesUtility.DataSetValid rejects the result. Callers must
    ''' therefore check for Nothing.
    ''' </summary>
    Public Shared Function ListAllByWeek(entityId As Integer, fiscalYear As String, periodNo As Integer) As DataSet

        Dim ds As DataSet = Nothing

        Try
            ds = CashDepositsData.qryRENVATECCashDeposits_ListAllByWeek(entityId, fiscalYear, periodNo, "table0", Nothing, Nothing, 0, False)

        Catch ex As Exception
            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        If ServicesUtility.DataSetValid(ds) Then
            Return ds
        Else
            Return Nothing
        End If

    End Function

    ''' <summary>
    ''' Same contract as ListAllByWeek, differing only in the query it runs.
    ''' </summary>
    Public Shared Function ListAllByWeek_WithDateComponents(entityId As Integer, fiscalYear As String, periodNo As Integer) As DataSet

        Dim ds As DataSet = Nothing

        Try
            ds = CashDepositsData.qryRENVATECCashDeposits_ListAllByWeek_WithDateComponents(entityId, fiscalYear, periodNo, "table0", Nothing, Nothing, 0, False)

        Catch ex As Exception
            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        If ServicesUtility.DataSetValid(ds) Then
            Return ds
        Else
            Return Nothing
        End If

    End Function

    Public Shared Function Insert(
         entityID As Long,
         [date] As DateTime,
         amount As Double,
         userName As String
    ) As Integer

        ' -1 is what callers see when the data call throws and the policy swallows the exception;
        ' otherwise the data layer's return value is passed through unchanged.
        Dim ReturnValue As Integer = -1

        Try
            ReturnValue = CashDepositsData.qryRENVATECCashDeposits_Insert(entityID, [date], amount, userName, Nothing, 0, False)

        Catch ex As Exception
            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return ReturnValue

    End Function

    ''' <summary>
    ''' Runs the UpdateAmountDate query with the clerk name as its fourth argument; the same -1
    ''' fallback applies when an exception is swallowed.
    ''' </summary>
    Public Shared Function UpdateAmountDateClerk(
        transactionControlInfoId As Long,
        controlInfoAmount As Double,
        transactionDate As Date,
        clerkName As String) As Integer

        Dim ReturnValue As Integer = -1

        Try
            ReturnValue = CashDepositsData.qryRENVATECCashDeposits_UpdateAmountDate(transactionControlInfoId, controlInfoAmount, transactionDate, clerkName, Nothing, 0, False)

        Catch ex As Exception
            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return ReturnValue

    End Function

    Public Shared Function UpdateClerk(
        transactionControlInfoID As Long,
        clerkName As String) As Integer

        Dim ReturnValue As Integer = -1

        Try
            ReturnValue = CashDepositsData.qryRENVATECCashDeposits_UpdateClerk(transactionControlInfoID, clerkName, Nothing, 0, False)

        Catch ex As Exception
            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return ReturnValue

    End Function

    Public Shared Function DeleteCashDeposit(transactionControlInfoID As Long) As Integer

        Dim ReturnValue As Integer = -1

        Try
            ReturnValue = CashDepositsData.qryRENVATECCashDeposits_Delete(transactionControlInfoID, Nothing, 0, False)

        Catch ex As Exception
            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return ReturnValue

    End Function

End Class
