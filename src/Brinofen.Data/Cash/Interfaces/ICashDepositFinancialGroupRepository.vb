Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.CashManagement

Namespace Global.Brinofen.Data.Cash.Interfaces

    ''' <summary>
    ''' Implemented by CashDepositFinancialGroupRepository, where each method runs one stored
    ''' procedure through DataUtility.
    ''' </summary>
    Public Interface ICashDepositFinancialGroupRepository
        ''' <summary>
        ''' Calls made through this interface take the transaction default from this declaration,
        ''' not from the class, so the Nothing defaults here and in the class must stay alike.
        ''' </summary>
        Sub UpdateAmountQuantity(ByVal transactionCashDepositID As Object, ByVal financialGroupID As Object, ByVal amount As Decimal, ByVal count As Double, Optional ByVal transaction As SqlTransaction = Nothing)
        Function UpdateForCashier(ByVal cashDepositId As Long, ByVal financialType As Short, ByVal entityId As Long, ByVal openDate As Date, ByVal closeDate As Date, ByVal clerkName As String, ByVal clerkId As Integer, ByVal businessDay As Date, ByVal shiftNumber As Long, ByVal byShift As Boolean, Optional ByVal transaction As SqlTransaction = Nothing) As Boolean
    End Interface

End Namespace
