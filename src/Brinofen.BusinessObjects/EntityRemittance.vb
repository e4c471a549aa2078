Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>One entity's remittance for a date range: what is authorised, the fee, invoice and payment totals, and the summaries behind them.</summary>
    Public Class EntityRemittance

        Public Property EntityID As Long
        ''' <summary>
        ''' A text value read from the "Entity" column, kept apart from EntityID.
        ''' </summary>
        Public Property Entity As String
        Public Property StartDate As DateTime
        Public Property EndDate As DateTime
        Public Property FiscalYear As String
        Public Property FeesAuthorised As Boolean
        Public Property InvoicesAuthorised As Boolean
        Public Property PaymentAuthorised As Boolean
        Public Property FeeTotal As Decimal
        Public Property InvoiceTotal As Decimal
        ''' <summary>
        ''' Read from the record as it is; nothing in this class derives it from FeeTotal,
        ''' InvoiceTotal or PaymentAmount.
        ''' </summary>
        Public Property TotalDue As Decimal
        Public Property PaymentAmount As Decimal
        Public Property IsPolled As Boolean
        Public Property PolledDays As Integer
        Public Property IsClosed As Boolean
        Public Property DaysOpen As Integer
        Public Property SalesSubmitted As Boolean
        ''' <summary>
        ''' No constructor here sets the three list properties, so they start as Nothing.
        ''' </summary>
        Public Property FeeSummaryList As TransactionEntityFeeSummaryCollection
        ''' <summary>
        ''' The property shares its type's name, so inside this class InvoiceList refers to the
        ''' property and the type needs qualifying.
        ''' </summary>
        Public Property InvoiceList As InvoiceList
        Public Property PaymentSummaryList As TransactionEntityPaymentSummaryCollection

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Sets the entity, the date range and the three authorisation flags; totals, counts and
        ''' status flags stay at 0 or False, and FiscalYear stays Nothing.
        ''' </summary>
        Public Sub New(ByVal entityID As Long, ByVal startDate As DateTime, ByVal endDate As DateTime, ByVal feesAuthorised As Boolean, ByVal invoicesAuthorised As Boolean, ByVal paymentAuthorised As Boolean)
            Me.EntityID = entityID
            Me.StartDate = startDate
            Me.EndDate = endDate
            Me.FeesAuthorised = feesAuthorised
            Me.InvoicesAuthorised = invoicesAuthorised
            Me.PaymentAuthorised = paymentAuthorised
        End Sub

        ''' <summary>
        ''' Chains to the six-argument constructor with all three authorisation flags False, then
        ''' copies FiscalYear; period must not be Nothing, because its members are read.
        ''' </summary>
        Public Sub New(ByVal entityID As Long, ByVal period As MxPeriod)
            Me.New(entityID, period.StartDate, period.EndDate, False, False, False)
            FiscalYear = period.FiscalYear
        End Sub

        ''' <summary>
        ''' Reads 17 columns of the current record by name, with Nothing as each third argument; the
        ''' reader must already be positioned on a record.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            EntityID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "EntityID", Nothing)
            Entity = MxDataUtility.TryGetValueFromReader(Of String)(reader, "Entity", Nothing)
            StartDate = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "StartDate", Nothing)
            EndDate = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "EndDate", Nothing)
            FiscalYear = MxDataUtility.TryGetValueFromReader(Of String)(reader, "FiscalYear", Nothing)
            FeesAuthorised = MxDataUtility.TryGetValueFromReader(Of Boolean)(reader, "FeesAuthorised", Nothing)
            InvoicesAuthorised = MxDataUtility.TryGetValueFromReader(Of Boolean)(reader, "InvoicesAuthorised", Nothing)
            PaymentAuthorised = MxDataUtility.TryGetValueFromReader(Of Boolean)(reader, "PaymentAuthorised", Nothing)
            FeeTotal = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "FeeTotal", Nothing)
            InvoiceTotal = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "InvoiceTotal", Nothing)
            TotalDue = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "TotalDue", Nothing)
            PaymentAmount = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "PaymentAmount", Nothing)
            IsPolled = MxDataUtility.TryGetValueFromReader(Of Boolean)(reader, "IsPolled", Nothing)
            PolledDays = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "PolledDays", Nothing)
            IsClosed = MxDataUtility.TryGetValueFromReader(Of Boolean)(reader, "IsClosed", Nothing)
            DaysOpen = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "DaysOpen", Nothing)
            SalesSubmitted = MxDataUtility.TryGetValueFromReader(Of Boolean)(reader, "SalesSubmitted", Nothing)
        End Sub

    End Class

End Namespace
