Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects
Imports Brinofen.Data

''' <summary>Rewards (loyalty) cards and the customers they belong to.</summary>
Public Class RewardsCustomerCardsService

    Public Shared Function GetRewardsCustomerCardsByCardNumber(ByVal cardNumber As String) As RewardsCustomerCards
        Using reader As IDataReader = RewardsData.qryMMSRewardsCustomerCards_GetByCardNumber_Reader(cardNumber, Nothing)
            Return If(reader.Read(), New RewardsCustomerCards(reader), Nothing)
        End Using
    End Function

    ''' <summary>The id of the card's customer, or 0 when the card is unknown or has none.</summary>
    Public Shared Function GetByCardNumber(ByVal cardNumber As String, Optional ByVal transaction As SqlTransaction = Nothing) As Long
        Using reader As IDataReader = RewardsData.qryMMSRewardsCustomerCards_GetByCardNumber_Reader(cardNumber, transaction)
            If Not reader.Read() OrElse IsDBNull(reader("CustomerInformationID")) Then Return 0
            Return Convert.ToInt64(reader("CustomerInformationID"))
        End Using
    End Function

    ''' <summary>Creates a customer for the store with the card and pin; returns the customer's id (0 when none was made).</summary>
    Public Shared Function InsertAndReturnCustomerInformationID(ByVal cardNumber As String, ByVal pinCode As String, ByVal entityId As Long, Optional ByVal transaction As SqlTransaction = Nothing) As Long
        Dim id = RewardsData.qryMMSRewardsCustomerCards_InsertWithCustomer_Scalar(cardNumber, pinCode, entityId, transaction)
        Return If(id Is Nothing OrElse IsDBNull(id), 0, CLng(id))
    End Function

End Class
