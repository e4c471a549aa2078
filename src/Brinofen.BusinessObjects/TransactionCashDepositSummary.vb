Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' A cash deposit with period, shift, clerk and authorisation-level fields added to the
    ''' inherited ones.
    ''' </summary>
    Public Class TransactionCashDepositSummary
        Inherits TransactionCashDeposit

        Public Property EntityTypeID As Long
        Public Property OwnerEntityID As Long
        ''' <summary>
        ''' FiscalYear is a String here, unlike the Integer FiscalYear in the budget and
        ''' control-info classes.
        ''' </summary>
        Public Property FiscalYear As String
        Public Property PeriodStartDate As DateTime
        Public Property PeriodEndDate As DateTime
        Public Property PeriodNo As Integer
        Public Property BusinessDay As DateTime
        Public Property ClerkID As Long
        Public Property ClerkIdName As String
        Public Property [Type] As Integer
        Public Property MxShiftID As Long
        Public Property ShiftNumber As Long
        Public Property ServiceChargeIncluded As Boolean
        Public Property AuthorisedLevel As Integer
        Public Property VerifiedLevel As Integer

        ''' <summary>
        ''' Only the parameterless constructor exists, and constructors are not inherited, so the
        ''' base reader constructor cannot build this type.
        ''' </summary>
        Public Sub New()
        End Sub

    End Class

End Namespace
