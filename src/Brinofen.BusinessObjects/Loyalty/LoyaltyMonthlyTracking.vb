Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects.Loyalty

    Public Class LoyaltyMonthlyTracking

        Public Property AsOfDate As DateTime
        Public Property RewardYetToEarn As String

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader)
            AsOfDate = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "AsOfDate", Nothing)
            RewardYetToEarn = MxDataUtility.TryGetValueFromReader(Of String)(reader, "RewardYetToEarn", Nothing)
        End Sub

    End Class

End Namespace
