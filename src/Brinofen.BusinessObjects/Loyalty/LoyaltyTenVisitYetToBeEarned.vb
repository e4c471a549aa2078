Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects.Loyalty

    ''' <summary>
    ''' Pairs a period end, iPeriodEnd_dt, with a PendingCounter held as text, one per reader row.
    ''' </summary>
    Public Class LoyaltyTenVisitYetToBeEarned

        Public Property iPeriodEnd_dt As DateTime
        Public Property PendingCounter As String

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader)
            ' Reads the current row, so the caller, such as LoyaltyTenVisitYetToBeEarnedList, must
            ' have called Read first.
            iPeriodEnd_dt = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "iPeriodEnd_dt", Nothing)
            PendingCounter = MxDataUtility.TryGetValueFromReader(Of String)(reader, "PendingCounter", Nothing)
        End Sub

    End Class

End Namespace
