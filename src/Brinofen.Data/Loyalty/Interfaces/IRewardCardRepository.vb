Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects

Namespace Global.Brinofen.Data.Loyalty.Interfaces

    ''' <summary>
    ''' Only Save and SetGoldCardNumber take an optional SqlTransaction, which defaults to Nothing.
    ''' GetGoldCardCurrencyID has no transaction argument and returns a Long for the given web order
    ''' ID.
    ''' </summary>
    Public Interface IRewardCardRepository
        Function GetGoldCardCurrencyID(ByVal webOrderID As Object) As Long
        Sub Save(ByVal rewardsCard As RewardsCustomerCards, Optional ByVal transaction As SqlTransaction = Nothing)
        Sub SetGoldCardNumber(ByVal webOrderID As Object, ByVal cardNumber As Object, Optional ByVal transaction As SqlTransaction = Nothing)
    End Interface

End Namespace
