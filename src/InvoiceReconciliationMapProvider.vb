Imports System.Xml
Imports Brinofen.BusinessObjects

''' <summary>
''' Supplies a static mapping to be used in a positional or xml import
''' </summary>
Public Class InvoiceReconciliationMapProvider
    Inherits ImportMapBaseProvider

    Private ReadOnly _isExternal As Boolean
    ''' <summary>
    ''' The flag is copied onto each invoice and decides which lookups PopulateRecordInternals
    ''' performs.
    ''' </summary>
    Public Sub New(Optional isExternal As Boolean = False)
        _isExternal = isExternal
    End Sub

#Region " Public Methods "

    ''' <summary>
    ''' Factory method to create an empty IImportable
    ''' </summary>
    ''' <returns>An IImportable initialised with empty data</returns>
    ''' <remarks>The return is used to create a record containing default data where no object is provided in the dictionary</remarks>
    Public Overrides Function CreateEmptyRecord() As IImportable

        Return New Invoice(Invoice.Empty)

    End Function

    ''' <summary>
    ''' Factory method to create a populated record
    ''' </summary>
    ''' <param name="dictionary">The dictionary object containing the data to be imported</param>
    ''' <returns>An IImportable initialised with the given data</returns>
    ''' <remarks>This method is used in the import process to instansiate class</remarks>
    Public Overrides Function CreateRecord(ByVal dictionary As IDictionary) As IImportable

        Dim invoice As New Invoice(dictionary)

        invoice.IsExternal = _isExternal

        ' LineItems always gets a list, even when the dictionary has no "LineItems" key, so later
        ' loops and Any() never see Nothing.
        Dim itemdetailList As New InvoiceReconciliationDetailList()
        invoice.LineItems = itemdetailList
        If dictionary.Contains("LineItems") Then
            ' The "LineItems" value must be a List(Of Dictionary(Of String, Object)); any other
            ' shape throws InvalidCastException.
            For Each item As Dictionary(Of String, Object) In DirectCast(dictionary("LineItems"), List(Of Dictionary(Of String, Object)))
                invoice.LineItems.Add(New InvoiceReconciliationDetail(item))
            Next
        End If
        ' Hydration has to run after the line items are added, because it resolves an ItemID for
        ' each detail.
        Me.PopulateRecordInternals(invoice)
        Return invoice

    End Function

    ''' <summary>
    ''' Initialise the mapping for an inbound import
    ''' </summary>
    ''' <param name="mapping">A dictionary that maps the CSV positions to the database positions</param>
    ''' <remarks>This method contains static calls to generate the mapping.</remarks>
    ''' <example>
    ''' 	<code>mapping.Clear()
    ''' 	  mapping.Add("")</code>
    ''' </example>
    Public Overrides Sub InitialisePositionMapping(ByVal mapping As Dictionary(Of String, Integer))

        ' Clear first so reusing the same dictionary does not throw on duplicate keys from Add.
        ' Positions are zero-based columns and cover header fields only, so line items can only
        ' arrive through the XML map.
        mapping.Clear()
        mapping.Add("VendorCode", 0)
        mapping.Add("StoreNumber", 1)
        mapping.Add("InvoiceDate", 2)
        mapping.Add("InvoiceNumber", 3)
        mapping.Add("ConsolidatedInvoiceNumber", 4)
        mapping.Add("OrderNumber", 5)
        mapping.Add("TotalAmountNet", 6)
        mapping.Add("TotalAmountTax", 7)
        mapping.Add("TotalAmountGross", 8)
        mapping.Add("InvoiceComments", 9)

    End Sub

    ''' <summary>
    ''' Initialise the mapping for an Xml import
    ''' </summary>
    ''' <param name="mapping">An XmlDocument that acts as template for the Xml to the database objects</param>
    ''' <remarks>This method contains dynamic code in Xml formation that indicates how to map nodes in Xml to database columns</remarks>
    ''' <example>
    ''' 	<code>mapping.LoadXml(builder.ToString)</code>
    ''' </example>
    Public Overrides Sub InitialiseXmlMapping(ByRef mapping As XmlDocument)

        Dim builder As New System.Text.StringBuilder

        ' Element names are the expected XML tags and MapsTo gives the dictionary key.
        ' InvoiceLineItem maps to "LineItems", which is the key CreateRecord reads.
        builder.Append("<Invoice MapsTo=""Invoice"" NodeType=""Element"" ElementType=""Complex"" DataType=""Invoice"">") _
            .Append("  <InvoiceDate MapsTo=""InvoiceDate"" NodeType=""Element"" ElementType=""Simple"" DataType=""Date""/>") _
            .Append("  <OrderNumber MapsTo=""OrderNumber"" NodeType=""Element"" ElementType=""Simple"" DataType=""Long""/>") _
            .Append("  <ConsolidatedInvoiceNumber MapsTo=""ConsolidatedInvoiceNumber"" NodeType=""Element"" ElementType=""Simple"" DataType=""String""/>") _
            .Append("  <InvoiceNumber MapsTo=""InvoiceNumber"" NodeType=""Element"" ElementType=""Simple"" DataType=""String""/>") _
            .Append("  <VendorCode MapsTo=""VendorCode"" NodeType=""Element"" ElementType=""Simple"" DataType=""String""/>") _
            .Append("  <StoreNumber MapsTo=""StoreNumber"" NodeType=""Element"" ElementType=""Simple"" DataType=""String""/>") _
            .Append("  <TotalAmountNet MapsTo=""TotalAmountNet"" NodeType=""Element"" ElementType=""Simple"" DataType=""Decimal""/>") _
            .Append("  <TotalAmountTax MapsTo=""TotalAmountTax"" NodeType=""Element"" ElementType=""Simple"" DataType=""Decimal""/>") _
            .Append("  <TotalAmountGross MapsTo=""TotalAmountGross"" NodeType=""Element"" ElementType=""Simple"" DataType=""Decimal""/>") _
            .Append("  <InvoiceComments MapsTo=""InvoiceComments"" NodeType=""Element"" ElementType=""Simple"" DataType=""String""/>") _
            .Append("  <InvoiceLineItem MapsTo=""LineItems"" NodeType=""Element"" ElementType=""Complex"" DataType=""InvoiceReconciliationDetail"">") _
            .Append("    <VendorItemCode MapsTo=""VendorItemCode"" NodeType=""Element"" ElementType=""Simple"" DataType=""String""/>") _
            .Append("    <Description MapsTo=""Description"" NodeType=""Element"" ElementType=""Simple"" DataType=""String""/>") _
            .Append("    <Quantity MapsTo=""Quantity"" NodeType=""Element"" ElementType=""Simple"" DataType=""Integer""/>") _
            .Append("    <UnitPrice MapsTo=""UnitPrice"" NodeType=""Element"" ElementType=""Simple"" DataType=""Decimal""/>") _
            .Append("    <TaxAmount MapsTo=""TaxAmount"" NodeType=""Element"" ElementType=""Simple"" DataType=""Decimal""/>") _
            .Append("  </InvoiceLineItem>") _
            .Append("</Invoice>")

        ' LoadXml replaces whatever the document held before.
        mapping.LoadXml(builder.ToString)

    End Sub


    ''' <summary>
    ''' Hydrates and record and external database objects
    ''' </summary>
    ''' <param name="importRecord">The record to hydrate</param>
    Public Overrides Sub PopulateRecordInternals(ByVal importRecord As IImportable)
        Dim invoice As Invoice = DirectCast(importRecord, Invoice)

        ' A store lookup result of 0 becomes Long.MinValue, which the validator reports as a
        ' missing store.
        invoice.EntityID = EntityService.GetEntityIDByStoreNumber(invoice.StoreNumber)
        If invoice.EntityID = 0 Then invoice.EntityID = Long.MinValue

        'note: this won't work when the same vendorcode exists at different vendorlevels
        Dim vendorList As VendorList
        If Not _isExternal Then
            ' When nothing matches, VendorID and VendorName are left unchanged; when several
            ' match, the first one wins.
            vendorList = VendorService.GetByVendorCode(invoice.VendorCode)
            If vendorList.Count > 0 Then
                invoice.VendorID = vendorList(0).VendorID
                invoice.VendorName = vendorList(0).VendorName
            End If
        End If


        If _isExternal Then
            Dim invoiceNumber As Long
            ' A non-numeric invoice number leaves AccountsLinkID unset, with no error.
            If Long.TryParse(invoice.InvoiceNumber, invoiceNumber) Then
                invoice.AccountsLinkID = NumberRangeService.GetAccountsLinkID(NumberRangeService.NumberRangeType.ExternalInvoice, invoiceNumber)
            End If
        End If

        ' This makes one query per line. For external invoices VendorID was not looked up above,
        ' so the search uses whatever VendorID the record already carries.
        For Each detail In invoice.LineItems
            Dim vendorItem = VendorItemService.ListByVendorIDVendorCode(invoice.VendorID, detail.VendorItemCode)

            ' Long.MinValue marks an unmatched item for the validator.
            detail.ItemID = If(vendorItem Is Nothing, Long.MinValue, vendorItem.ItemID)
        Next

    End Sub

#End Region

End Class
