' Books corrections to an entity's cash over/under figures through CashOverUnderData adjustment
' calls whenever a cash amount or its date changes. Insertion and deletion are expressed as edits
' from or to a zero amount, so every path runs through AdjustCashOverUnder. An optional
' SqlTransaction is passed through, so the adjustments can share the caller's transaction.
Imports Brinofen.Common
Imports Brinofen.Data


Public Class CashOverUnderService


#Region " '2' Services "

    Public Shared Sub AdjustCashOverUnder(
        entityId As Integer,
        oldTransactionDate As Date,
        newTransactionDate As Date,
        oldAmount As Double,
        newAmount As Double,
        userName As String,
        Optional ByVal comment As String = "",
        Optional ByVal sqlTransaction As SqlClient.SqlTransaction = Nothing
    )

        Try

            'if the old and new dates match, make a single adjustment of the difference
            If oldTransactionDate = newTransactionDate Then

                ' Example: editing 100 to 70 on the same date posts one adjustment of +30.
                CashOverUnderData.qryRENVATECCashOverUnder_Adjust(entityId, oldTransactionDate, oldAmount - newAmount, userName, comment, sqlTransaction, 0, False)

                'if the dates are different, make two adjustments
                '...one reversing the old amount on the old date
                '...other adjusting the new amount into the new date
            Else

                ' Example: 100 on the 1st moved to 70 on the 2nd posts +100 on the 1st and -70 on
                ' the 2nd, the same signs the single-date formula gives. The comment gets " (old)"
                ' or " (new)" appended.
                CashOverUnderData.qryRENVATECCashOverUnder_Adjust(entityId, oldTransactionDate, oldAmount, userName, comment & " (old)", sqlTransaction, 0, False)
                CashOverUnderData.qryRENVATECCashOverUnder_Adjust(entityId, newTransactionDate, -newAmount, userName, comment & " (new)", sqlTransaction, 0, False)

            End If

        Catch ex As Exception
            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

    End Sub

    Public Shared Sub AdjustCashOverUnderForDeletion(
        entityId As Integer,
        oldTransactionDate As Date,
        oldAmount As Double,
        userName As String,
        Optional ByVal comment As String = "",
        Optional ByVal sqlTransaction As SqlClient.SqlTransaction = Nothing
    )
        ' With a new amount of 0 the single-date branch posts oldAmount, e.g. deleting 50 adjusts
        ' by +50.
        AdjustCashOverUnder(entityId, oldTransactionDate, oldTransactionDate, oldAmount, 0, userName, comment, sqlTransaction)
    End Sub

    Public Shared Sub AdjustCashOverUnderForInsertion(
        entityId As Integer,
        newTransactionDate As Date,
        newAmount As Double,
        userName As String,
        Optional ByVal comment As String = "",
        Optional ByVal sqlTransaction As SqlClient.SqlTransaction = Nothing
    )
        ' With an old amount of 0 the single-date branch posts -newAmount, e.g. inserting 50
        ' adjusts by -50.
        AdjustCashOverUnder(entityId, newTransactionDate, newTransactionDate, 0, newAmount, userName, comment, sqlTransaction)
    End Sub

#End Region

End Class
