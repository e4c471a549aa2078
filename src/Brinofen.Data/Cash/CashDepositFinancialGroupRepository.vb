Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.CashManagement
Imports Brinofen.Data.Cash.Interfaces

Namespace Global.Brinofen.Data.Cash

    Partial Public Class CashDepositFinancialGroupRepository
        Implements ICashDepositFinancialGroupRepository

        ''' <summary>
        ''' Runs CashDepositFinancialGroup_UpdateAmountQuantity and discards whatever
        ''' DataUtility.ExecuteNonQuery returns, so the caller gets no count back from this method.
        ''' The two IDs are typed Object and passed on as given. The amount goes through as a
        ''' Decimal and the count as a Double.
        ''' </summary>
        Public Sub UpdateAmountQuantity(
            ByVal transactionCashDepositID As Object,
            ByVal financialGroupID As Object,
            ByVal amount As Decimal,
            ByVal count As Double,
            Optional ByVal transaction As SqlTransaction = Nothing) Implements ICashDepositFinancialGroupRepository.UpdateAmountQuantity
            ' The comma-separated name list and the values after it are written in the same order;
            ' keep the two in step when adding or removing a parameter.
            DataUtility.ExecuteNonQuery("CashDepositFinancialGroup_UpdateAmountQuantity", RepositoryMapper.Parameters(
                "transactionCashDepositID,financialGroupID,amount,count",
                transactionCashDepositID, financialGroupID, amount, count), Nothing, transaction)
        End Sub

        Public Function UpdateForCashier(
            ByVal cashDepositId As Long,
            ByVal financialType As Short,
            ByVal entityId As Long,
            ByVal openDate As Date,
            ByVal closeDate As Date,
            ByVal clerkName As String,
            ByVal clerkId As Integer,
            ByVal businessDay As Date,
            ByVal shiftNumber As Long,
            ByVal byShift As Boolean,
            Optional ByVal transaction As SqlTransaction = Nothing) As Boolean Implements ICashDepositFinancialGroupRepository.UpdateForCashier
            ' Returns True only when the value from DataUtility.ExecuteNonQuery is greater than
            ' zero, so a result of 0 or -1 both give False.
            Return DataUtility.ExecuteNonQuery("CashDepositFinancialGroup_UpdateForCashier", RepositoryMapper.Parameters(
                "cashDepositId,financialType,entityId,openDate,closeDate,clerkName,clerkId,businessDay,shiftNumber,byShift",
                cashDepositId, financialType, entityId, openDate, closeDate, clerkName, clerkId, businessDay, shiftNumber, byShift), Nothing, transaction) > 0
        End Function
    End Class

End Namespace
