Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects
Imports Brinofen.Data.Loyalty.Interfaces

Namespace Global.Brinofen.Data.Loyalty

    Partial Public Class RewardCardRepository
        Implements IRewardCardRepository

        Public Function GetGoldCardCurrencyID(ByVal webOrderID As Object) As Long Implements IRewardCardRepository.GetGoldCardCurrencyID
            ' CLng turns a Nothing scalar into 0 and throws InvalidCastException on DBNull. This
            ' method has no transaction argument, so an SqlTransaction that a caller holds for
            ' Save or SetGoldCardNumber is not handed to this read.
            Return CLng(DataUtility.ExecuteScalar("RewardCard_GetGoldCardCurrencyID", RepositoryMapper.Parameters("webOrderID", webOrderID)))
        End Function

        Public Sub Save(
            ByVal rewardsCard As RewardsCustomerCards,
            Optional ByVal transaction As SqlTransaction = Nothing) Implements IRewardCardRepository.Save
            ' The whole RewardsCustomerCards object goes to RepositoryMapper.Parameters under the
            ' single name rewardsCard, and the optional transaction is forwarded as the last
            ' argument.
            DataUtility.ExecuteNonQuery("RewardCard_Save", RepositoryMapper.Parameters("rewardsCard", rewardsCard), Nothing, transaction)
        End Sub

        Public Sub SetGoldCardNumber(
            ByVal webOrderID As Object,
            ByVal cardNumber As Object,
            Optional ByVal transaction As SqlTransaction = Nothing) Implements IRewardCardRepository.SetGoldCardNumber
            ' Names in the comma-separated string pair by position with the values that follow it,
            ' so the names and the values must be reordered together.
            DataUtility.ExecuteNonQuery("RewardCard_SetGoldCardNumber", RepositoryMapper.Parameters("webOrderID,cardNumber", webOrderID, cardNumber), Nothing, transaction)
        End Sub
    End Class

End Namespace
