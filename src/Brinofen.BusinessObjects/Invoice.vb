Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>A vendor invoice reconciled against purchase orders; also an import record of the invoice reconciliation import.</summary>
    <Serializable()>
    Public Class Invoice
        Inherits ImportRecordBase

        ''' <summary>
        ''' InvoiceReconciliationID is set only by the full and reader constructors. The dictionary,
        ''' totals-only and parameterless constructors leave it at 0, and they do the same to
        ''' EntityID and ParentInvoiceReconciliationID.
        ''' </summary>
        Public Property InvoiceReconciliationID As Long
        Public Property InvoiceDate As DateTime
        Public Property OrderNumber As String
        Public Property ConsolidatedInvoiceNumber As String
        Public Property InvoiceNumber As String
        Public Property VendorCode As String
        Public Property VendorID As Long
        Public Property EntityID As Long
        Public Property StoreNumber As String
        Public Property TotalAmountNet As Decimal
        Public Property TotalAmountTax As Decimal
        Public Property TotalAmountGross As Decimal
        ''' <summary>
        ''' Holds a StatusType value as a plain Integer, so it keeps whatever integer the reader or
        ''' caller supplies. IsMatchedAsBoolean below is the two-state view of it.
        ''' </summary>
        Public Property IsMatched As Integer
        Public Property InvoiceComments As String
        Public Property DueDate As DateTime
        Public Property IsExternal As Boolean
        Public Property CreateDate As DateTime
        Public Property AccountsLinkID As Long
        Public Property AccountsLinkCode As String
        Public Property AccountsLinkDescription As String
        Public Property VendorName As String
        Public Property EntityName As String
        Public Property PayAmount As Decimal
        ''' <summary>
        ''' Only the full constructor guarantees a list here. The parameterless, totals-only, reader
        ''' and dictionary constructors leave LineItems as Nothing, so callers must check before
        ''' adding to it or enumerating it.
        ''' </summary>
        Public Property LineItems As InvoiceReconciliationDetailList
        Public Property ExpectedAmountGross As Decimal
        Public Property ExpectedAmountTax As Decimal
        Public Property ParentInvoiceReconciliationID As Long
        ''' <summary>
        ''' IsParent and ParentInvoiceReconciliationID are stored independently, and nothing in this
        ''' class keeps them consistent with each other.
        ''' </summary>
        Public Property IsParent As Boolean

        ''' <summary>IsMatched holds the reconciliation status; SubmittedForPayment is the matched one.</summary>
        Public Property IsMatchedAsBoolean As Boolean
            Get
                ' Compares against the enum's underlying value 1, so only IsMatched = 1 reads as
                ' True. A value of 0 gives False, and so does any other integer, e.g. 2 or -1.
                Return IsMatched = InvoiceReconciliationStatus.StatusType.SubmittedForPayment
            End Get
            Set(value As Boolean)
                ' True writes 1 (SubmittedForPayment) and False writes 0 (UnapprovedForPayment). A
                ' round trip through this setter therefore replaces any other stored integer with
                ' 0 or 1.
                IsMatched = If(value, InvoiceReconciliationStatus.StatusType.SubmittedForPayment, InvoiceReconciliationStatus.StatusType.UnapprovedForPayment)
            End Set
        End Property

        ''' <summary>
        ''' Leaves every property at its type default: 0 for numbers, Nothing for strings and
        ''' LineItems, False for flags and DateTime.MinValue for dates.
        ''' </summary>
        Public Sub New()
            MyBase.New(Empty)
        End Sub

        ''' <summary>
        ''' Carries only the three totals. This is what the + operator returns, so such an invoice
        ''' has no IDs, no invoice or order numbers and no line items.
        ''' </summary>
        Public Sub New(ByVal totalAmountNet As Decimal, ByVal totalAmountTax As Decimal, ByVal totalAmountGross As Decimal)
            MyBase.New(Empty)
            Me.TotalAmountNet = totalAmountNet
            Me.TotalAmountTax = totalAmountTax
            Me.TotalAmountGross = totalAmountGross
        End Sub

        ''' <summary>
        ''' Copies each argument into the property of the same name. The lineItems list is stored by
        ''' reference, so later changes to the caller's list show through LineItems.
        ''' </summary>
        Public Sub New(ByVal invoiceReconciliationID As Long, ByVal invoiceDate As DateTime, ByVal orderNumber As String, ByVal consolidatedInvoiceNumber As String, ByVal invoiceNumber As String, ByVal vendorCode As String, ByVal vendorID As Long, ByVal entityID As Long, ByVal storeNumber As String, ByVal totalAmountNet As Decimal, ByVal totalAmountTax As Decimal, ByVal totalAmountGross As Decimal, ByVal isMatched As Integer, ByVal invoiceComments As String, ByVal dueDate As DateTime, ByVal isExternal As Boolean, ByVal createDate As DateTime, ByVal accountsLinkID As Long, ByVal accountsLinkCode As String, ByVal accountsLinkDescription As String, ByVal vendorName As String, ByVal entityName As String, ByVal payAmount As Decimal, ByVal lineItems As InvoiceReconciliationDetailList, ByVal expectedAmountGross As Decimal, ByVal expectedAmountTax As Decimal, ByVal parentInvoiceReconciliationID As Long, ByVal isParent As Boolean)
            MyBase.New(Empty)
            Me.InvoiceReconciliationID = invoiceReconciliationID
            Me.InvoiceDate = invoiceDate
            Me.OrderNumber = orderNumber
            Me.ConsolidatedInvoiceNumber = consolidatedInvoiceNumber
            Me.InvoiceNumber = invoiceNumber
            Me.VendorCode = vendorCode
            Me.VendorID = vendorID
            Me.EntityID = entityID
            Me.StoreNumber = storeNumber
            Me.TotalAmountNet = totalAmountNet
            Me.TotalAmountTax = totalAmountTax
            Me.TotalAmountGross = totalAmountGross
            Me.IsMatched = isMatched
            Me.InvoiceComments = invoiceComments
            Me.DueDate = dueDate
            Me.IsExternal = isExternal
            Me.CreateDate = createDate
            Me.AccountsLinkID = accountsLinkID
            Me.AccountsLinkCode = accountsLinkCode
            Me.AccountsLinkDescription = accountsLinkDescription
            Me.VendorName = vendorName
            Me.EntityName = entityName
            Me.PayAmount = payAmount
            ' Substitutes a new empty list when lineItems is Nothing, so LineItems is never
            ' Nothing for an invoice built by this constructor.
            Me.LineItems = If(lineItems, New InvoiceReconciliationDetailList())
            Me.ExpectedAmountGross = expectedAmountGross
            Me.ExpectedAmountTax = expectedAmountTax
            Me.ParentInvoiceReconciliationID = parentInvoiceReconciliationID
            Me.IsParent = isParent
        End Sub

        ''' <summary>
        ''' Fills the properties from the reader's current row by column name. It does not call
        ''' Read, so the caller must already have positioned the reader, as InvoiceList does.
        ''' LineItems is not read from the row and stays Nothing.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader)
            MyBase.New(Empty)
            ' Each lookup passes Nothing as its third argument, and its type argument matches the
            ' property's type; the same pattern repeats for every column below.
            InvoiceReconciliationID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "InvoiceReconciliationID", Nothing)
            InvoiceDate = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "InvoiceDate", Nothing)
            OrderNumber = MxDataUtility.TryGetValueFromReader(Of String)(reader, "OrderNumber", Nothing)
            ConsolidatedInvoiceNumber = MxDataUtility.TryGetValueFromReader(Of String)(reader, "ConsolidatedInvoiceNumber", Nothing)
            InvoiceNumber = MxDataUtility.TryGetValueFromReader(Of String)(reader, "InvoiceNumber", Nothing)
            VendorCode = MxDataUtility.TryGetValueFromReader(Of String)(reader, "VendorCode", Nothing)
            VendorID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "VendorID", Nothing)
            EntityID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "EntityID", Nothing)
            StoreNumber = MxDataUtility.TryGetValueFromReader(Of String)(reader, "StoreNumber", Nothing)
            TotalAmountNet = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "TotalAmountNet", Nothing)
            TotalAmountTax = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "TotalAmountTax", Nothing)
            TotalAmountGross = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "TotalAmountGross", Nothing)
            IsMatched = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "IsMatched", Nothing)
            InvoiceComments = MxDataUtility.TryGetValueFromReader(Of String)(reader, "InvoiceComments", Nothing)
            DueDate = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "DueDate", Nothing)
            IsExternal = MxDataUtility.TryGetValueFromReader(Of Boolean)(reader, "IsExternal", Nothing)
            CreateDate = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "CreateDate", Nothing)
            AccountsLinkID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "AccountsLinkID", Nothing)
            AccountsLinkCode = MxDataUtility.TryGetValueFromReader(Of String)(reader, "AccountsLinkCode", Nothing)
            AccountsLinkDescription = MxDataUtility.TryGetValueFromReader(Of String)(reader, "AccountsLinkDescription", Nothing)
            VendorName = MxDataUtility.TryGetValueFromReader(Of String)(reader, "VendorName", Nothing)
            EntityName = MxDataUtility.TryGetValueFromReader(Of String)(reader, "EntityName", Nothing)
            PayAmount = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "PayAmount", Nothing)
            ExpectedAmountGross = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "ExpectedAmountGross", Nothing)
            ExpectedAmountTax = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "ExpectedAmountTax", Nothing)
            ParentInvoiceReconciliationID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "ParentInvoiceReconciliationID", Nothing)
            IsParent = MxDataUtility.TryGetValueFromReader(Of Boolean)(reader, "IsParent", Nothing)
        End Sub

        ''' <summary>
        ''' Builds an invoice from one import record. The dictionary reaches the base constructor
        ''' before any Field call runs, and this is the only constructor here that passes real
        ''' values to the base instead of Empty.
        ''' </summary>
        Public Sub New(ByVal values As IDictionary)
            MyBase.New(values)
            ' Only eleven fields come from the import. IDs, EntityID, IsMatched, PayAmount, the
            ' expected totals and LineItems keep their defaults.
            InvoiceNumber = Field(Of String)("InvoiceNumber")
            ConsolidatedInvoiceNumber = Field(Of String)("ConsolidatedInvoiceNumber")
            OrderNumber = Field(Of String)("OrderNumber")
            InvoiceDate = Field(Of DateTime)("InvoiceDate")
            DueDate = Field(Of DateTime)("DueDate")
            VendorCode = Field(Of String)("VendorCode")
            StoreNumber = Field(Of String)("StoreNumber")
            TotalAmountNet = Field(Of Decimal)("TotalAmountNet")
            TotalAmountTax = Field(Of Decimal)("TotalAmountTax")
            TotalAmountGross = Field(Of Decimal)("TotalAmountGross")
            InvoiceComments = Field(Of String)("InvoiceComments")
            ' VendorCode comes from the import but VendorID does not. It is set to Long.MinValue
            ' rather than left at 0, so an imported invoice's VendorID differs from the 0 given by
            ' the other constructors that skip it.
            VendorID = Long.MinValue
        End Sub

        ''' <summary>
        ''' Wraps EntityID in a Long?, so this override never returns Nothing. An invoice built from
        ''' an import record returns 0 because that constructor does not set EntityID.
        ''' </summary>
        Public Overrides Function GetEntityID() As Long?
            Return EntityID
        End Function

        ''' <summary>
        ''' Adds the net, tax and gross totals field by field; e.g. 100/20/120 plus 50/10/60 gives
        ''' 150/30/180. Every other property of the result keeps the totals-only constructor's
        ''' defaults. A Nothing operand throws NullReferenceException when its totals are read.
        ''' </summary>
        Public Shared Operator +(ByVal left As Invoice, ByVal right As Invoice) As Invoice
            Return New Invoice(left.TotalAmountNet + right.TotalAmountNet, left.TotalAmountTax + right.TotalAmountTax, left.TotalAmountGross + right.TotalAmountGross)
        End Operator

    End Class

End Namespace
