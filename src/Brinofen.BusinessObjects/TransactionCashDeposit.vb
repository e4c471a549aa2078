Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' One register's cash-up: deposits, skims, floats, EFTPOS, register sales and the
    ''' authorisation flag, each read by column name.
    ''' </summary>
    Public Class TransactionCashDeposit

        Public Property EntityID As Long
        Public Property ClerkName As String
        Public Property StartDate As DateTime
        Public Property EndDate As DateTime
        Public Property RegisterCountRefID As Long
        Public Property FloatCountRefID As Long
        Public Property StartingFloatCountRefID As Long
        ''' <summary>
        ''' EFTPOS and CashOver are not part of the sum in CalculateTotalBanking.
        ''' </summary>
        Public Property EFTPOS As Decimal
        Public Property CashOver As Decimal
        Public Property CashDeposit As Decimal
        Public Property CheckDeposit As Decimal
        Public Property Amt_Skims As Decimal
        Public Property CouponCount As Integer
        Public Property RegisterSales As Decimal
        Public Property RegisterNumber As Integer
        Public Property TransactionCashDepositID As Long
        Public Property IsAuthorized As Boolean
        Public Property CashFloat2 As Decimal
        Public Property LinkedTotalBanking As Decimal

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Copies the reader's current row without calling Read. The Nothing default gives 0 for
        ''' amounts and ids, DateTime.MinValue for the dates, False for IsAuthorized and Nothing for
        ''' ClerkName.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            EntityID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "EntityID", Nothing)
            ClerkName = MxDataUtility.TryGetValueFromReader(Of String)(reader, "ClerkName", Nothing)
            StartDate = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "StartDate", Nothing)
            EndDate = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "EndDate", Nothing)
            RegisterCountRefID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "RegisterCountRefID", Nothing)
            FloatCountRefID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "FloatCountRefID", Nothing)
            StartingFloatCountRefID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "StartingFloatCountRefID", Nothing)
            EFTPOS = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "EFTPOS", Nothing)
            CashOver = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "CashOver", Nothing)
            CashDeposit = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "CashDeposit", Nothing)
            CheckDeposit = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "CheckDeposit", Nothing)
            Amt_Skims = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "Amt_Skims", Nothing)
            CouponCount = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "CouponCount", Nothing)
            RegisterSales = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "RegisterSales", Nothing)
            RegisterNumber = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "RegisterNumber", Nothing)
            TransactionCashDepositID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "TransactionCashDepositID", Nothing)
            IsAuthorized = MxDataUtility.TryGetValueFromReader(Of Boolean)(reader, "IsAuthorized", Nothing)
            CashFloat2 = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "CashFloat2", Nothing)
            LinkedTotalBanking = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "LinkedTotalBanking", Nothing)
        End Sub

        ''' <summary>The banking total of a cash-up: cash, skims, float, linked banking and checks together.</summary>
        Public Shared Function CalculateTotalBanking(ByVal cashDeposit As Decimal, ByVal skims As Decimal, ByVal cashFloat As Decimal, ByVal linkedTotalBanking As Decimal, ByVal checkDeposit As Decimal) As Decimal
            ' A plain sum of the five arguments that reads no instance state. For example, cash
            ' 500, skims 20, float 200, linked 0 and checks 80 give 800. No argument is checked,
            ' so a negative value lowers the total.
            Return cashDeposit + skims + cashFloat + linkedTotalBanking + checkDeposit
        End Function

        ''' <summary>Carries this stored deposit's authorisation onto a newer copy of it, so updating from the copy keeps it.</summary>
        Public Sub UpdateStatus(ByVal deposit As TransactionCashDeposit)
            ' Writes from this instance into the argument, not the other way round, and leaves the
            ' argument's other properties unchanged. A Nothing argument throws
            ' NullReferenceException.
            deposit.IsAuthorized = IsAuthorized
        End Sub

    End Class

End Namespace
