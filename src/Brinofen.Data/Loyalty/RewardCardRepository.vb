Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects

Namespace Global.Brinofen.Data.Loyalty

    Partial Public Class RewardCardRepository
        Implements Brinofen.Data.Loyalty.Interfaces.IRewardCardRepository

        Public Function GetGoldCardCurrencyID(ByVal webOrderID As Object) As Long Implements Brinofen.Data.Loyalty.Interfaces.IRewardCardRepository.GetGoldCardCurrencyID
            Return CLng(DataUtility.ExecuteScalar("RewardCard_GetGoldCardCurrencyID", RepositoryMapper.Parameters("webOrderID", webOrderID)))
        End Function

        Public Sub Save(ByVal rewardsCard As RewardsCustomerCards, Optional ByVal transaction As SqlTransaction = Nothing) Implements Brinofen.Data.Loyalty.Interfaces.IRewardCardRepository.Save
            DataUtility.ExecuteNonQuery("RewardCard_Save", RepositoryMapper.Parameters("rewardsCard", rewardsCard), Nothing, transaction)
        End Sub

        Public Sub SetGoldCardNumber(ByVal webOrderID As Object, ByVal cardNumber As Object, Optional ByVal transaction As SqlTransaction = Nothing) Implements Brinofen.Data.Loyalty.Interfaces.IRewardCardRepository.SetGoldCardNumber
            DataUtility.ExecuteNonQuery("RewardCard_SetGoldCardNumber", RepositoryMapper.Parameters("webOrderID,cardNumber", webOrderID, cardNumber), Nothing, transaction)
        End Sub
    End Class

End Namespace
