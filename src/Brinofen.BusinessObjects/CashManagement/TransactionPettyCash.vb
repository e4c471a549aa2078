Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects.CashManagement

    ''' <summary>
    ''' A petty cash transaction with its register, shift, business day, fiscal period, supplier and
    ''' link columns, filled from the current row of a data reader.
    ''' </summary>
    Public Class TransactionPettyCash

        Public Property EntityId As Long
        Public Property GLAccountNumber As String
        Public Property Transactiondate As DateTime
        Public Property InvoiceNumber As String
        Public Property TransactionpettyCashId As Long
        Public Property GST As Decimal
        Public Property Comments As String
        Public Property ClerkIDName As String
        Public Property ClerkID As Long
        ''' <summary>
        ''' Typed as the Brinofen.Services.PettyCashType enum. The column is read as an Integer and
        ''' converted in the constructor.
        ''' </summary>
        Public Property PettyCashTypeID As Brinofen.Services.PettyCashType
        Public Property TotalAmount As Decimal
        Public Property Taxable As Boolean
        Public Property TransactioncashDepositId As Long
        Public Property ShiftNumber As Integer
        Public Property BusinessDay As DateTime
        Public Property RegisterId As Long
        Public Property OwnerEntityId As Long
        Public Property FiscalYear As Integer
        Public Property StartDate As DateTime
        Public Property EntityTypeId As Long
        Public Property EndDate As DateTime
        Public Property PeriodNo As Integer
        Public Property Supplier As String
        ''' <summary>
        ''' LinkType and LinkId are read as plain numbers. Nothing here ties them to a particular
        ''' record or checks that they agree with each other.
        ''' </summary>
        Public Property LinkType As Integer
        Public Property PettyCashSubTypeID As Long
        Public Property LinkId As Long

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads every column from the row the reader is on and never calls Read, which is why
        ''' TransactionPettyCashList advances the reader first. Every property is filled from the
        ''' column of the same name, so a renamed query column must be renamed here as well.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            EntityId = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "EntityId", Nothing)
            GLAccountNumber = MxDataUtility.TryGetValueFromReader(Of String)(reader, "GLAccountNumber", Nothing)
            Transactiondate = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "Transactiondate", Nothing)
            InvoiceNumber = MxDataUtility.TryGetValueFromReader(Of String)(reader, "InvoiceNumber", Nothing)
            TransactionpettyCashId = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "TransactionpettyCashId", Nothing)
            ' GST, TotalAmount and Taxable are read separately. This constructor does not derive
            ' one from another or check that they agree.
            GST = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "GST", Nothing)
            Comments = MxDataUtility.TryGetValueFromReader(Of String)(reader, "Comments", Nothing)
            ClerkIDName = MxDataUtility.TryGetValueFromReader(Of String)(reader, "ClerkIDName", Nothing)
            ClerkID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "ClerkID", Nothing)
            ' CType to an enum does not check that the integer names a declared member. If the
            ' column holds a number with no matching PettyCashType member, the property keeps that
            ' raw number, and comparisons against every named member are false.
            PettyCashTypeID = CType(MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "PettyCashTypeID", Nothing), Brinofen.Services.PettyCashType)
            TotalAmount = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "TotalAmount", Nothing)
            Taxable = MxDataUtility.TryGetValueFromReader(Of Boolean)(reader, "Taxable", Nothing)
            TransactioncashDepositId = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "TransactioncashDepositId", Nothing)
            ShiftNumber = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "ShiftNumber", Nothing)
            ' BusinessDay, StartDate and EndDate come straight from their columns. Nothing here
            ' checks that BusinessDay falls between StartDate and EndDate, or that FiscalYear and
            ' PeriodNo match them.
            BusinessDay = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "BusinessDay", Nothing)
            RegisterId = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "RegisterId", Nothing)
            OwnerEntityId = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "OwnerEntityId", Nothing)
            FiscalYear = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "FiscalYear", Nothing)
            StartDate = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "StartDate", Nothing)
            EntityTypeId = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "EntityTypeId", Nothing)
            EndDate = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "EndDate", Nothing)
            PeriodNo = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "PeriodNo", Nothing)
            Supplier = MxDataUtility.TryGetValueFromReader(Of String)(reader, "Supplier", Nothing)
            LinkType = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "LinkType", Nothing)
            PettyCashSubTypeID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "PettyCashSubTypeID", Nothing)
            LinkId = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "LinkId", Nothing)
        End Sub

    End Class

End Namespace
