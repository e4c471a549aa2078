Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>An invoice line; read from the database or from a LineItems record of the invoice import.</summary>
    Public Class InvoiceReconciliationDetail
        Inherits ImportRecordBase

        ''' <summary>
        ''' InvoiceReconciliationID, ProductID, ItemID and InvoiceReconciliationDetailID are set
        ''' only by the reader constructor; import records leave all four at 0.
        ''' </summary>
        Public Property InvoiceReconciliationID As Long
        Public Property Quantity As Decimal
        Public Property UnitPrice As Decimal
        Public Property ProductID As Long
        Public Property ItemID As Long
        Public Property VendorItemCode As String
        Public Property TaxTypeCode As String
        ''' <summary>
        ''' TaxAmount and TaxRate are stored side by side. Nothing in this class derives one from
        ''' the other, or either from Quantity and UnitPrice.
        ''' </summary>
        Public Property TaxAmount As Decimal
        Public Property TaxRate As Decimal
        Public Property Description As String
        Public Property InvoiceReconciliationDetailID As Long

        ''' <summary>
        ''' Leaves every property at its default, with Nothing for the strings and 0 for the IDs and
        ''' amounts.
        ''' </summary>
        Public Sub New()
            MyBase.New(Empty)
        End Sub

        ''' <summary>
        ''' Reads the reader's current row without advancing it. Every property comes from the
        ''' column of the same name, with Nothing as the third argument of each lookup.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader)
            MyBase.New(Empty)
            InvoiceReconciliationID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "InvoiceReconciliationID", Nothing)
            Quantity = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "Quantity", Nothing)
            UnitPrice = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "UnitPrice", Nothing)
            ProductID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "ProductID", Nothing)
            ItemID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "ItemID", Nothing)
            VendorItemCode = MxDataUtility.TryGetValueFromReader(Of String)(reader, "VendorItemCode", Nothing)
            TaxTypeCode = MxDataUtility.TryGetValueFromReader(Of String)(reader, "TaxTypeCode", Nothing)
            TaxAmount = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "TaxAmount", Nothing)
            TaxRate = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "TaxRate", Nothing)
            Description = MxDataUtility.TryGetValueFromReader(Of String)(reader, "Description", Nothing)
            InvoiceReconciliationDetailID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "InvoiceReconciliationDetailID", Nothing)
        End Sub

        ''' <summary>
        ''' Import path: the record goes to the base constructor first, then seven line fields are
        ''' read with Field. None of the ID properties are among them.
        ''' </summary>
        Public Sub New(ByVal values As IDictionary)
            MyBase.New(values)
            Quantity = Field(Of Decimal)("Quantity")
            UnitPrice = Field(Of Decimal)("UnitPrice")
            VendorItemCode = Field(Of String)("VendorItemCode")
            TaxTypeCode = Field(Of String)("TaxTypeCode")
            TaxAmount = Field(Of Decimal)("TaxAmount")
            TaxRate = Field(Of Decimal)("TaxRate")
            Description = Field(Of String)("Description")
        End Sub

    End Class

End Namespace
