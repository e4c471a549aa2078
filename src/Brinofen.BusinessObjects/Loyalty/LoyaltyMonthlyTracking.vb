Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects.Loyalty

    ''' <summary>
    ''' One date's loyalty tracking: AsOfDate and RewardYetToEarn, which is kept as text rather than
    ''' a number.
    ''' </summary>
    Public Class LoyaltyMonthlyTracking

        Public Property AsOfDate As DateTime
        Public Property RewardYetToEarn As String

        Public Sub New()
        End Sub

        Public Sub New(ByVal row As DataRow)
            ' Both columns come from a DataRow; the Nothing default means DateTime.MinValue for
            ' AsOfDate.
            AsOfDate = MxDataUtility.TryGetValueFromRow(Of DateTime)(row, "AsOfDate", Nothing)
            RewardYetToEarn = MxDataUtility.TryGetValueFromRow(Of String)(row, "RewardYetToEarn", Nothing)
        End Sub

    End Class

End Namespace
