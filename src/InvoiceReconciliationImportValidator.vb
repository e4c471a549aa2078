' Checks an imported invoice before it is saved, adding errors or warnings to its
' ValidationErrors. Only a missing store, vendor or item sets the result to False. A duplicate
' invoice and total mismatches are warnings only. External invoices skip the vendor, item and
' total checks.
Imports Brinofen.BusinessObjects

Public Class InvoiceReconciliationImportValidator
    Inherits ValidatorBase

    Private ReadOnly _isExternal As Boolean
    Public Sub New(Optional isExternal As Boolean = False)
        _isExternal = isExternal
    End Sub

    Public Overrides Function Validate(ByVal target As IValidatable) As Boolean
        Dim isValid As Boolean = True
        Dim invoice As Invoice = DirectCast(target, Invoice)

        ' Long.MinValue marks a store number that the mapping step could not resolve to an entity.
        If invoice.EntityID = Long.MinValue Then
            isValid = False
            invoice.ValidationErrors.Add(New MxEvent(MxEvent.EventType.Error, String.Format("Import Record #{0}: Store Number {1} does not exist", invoice.RecordNumber, invoice.StoreNumber)))
        End If

        ' A duplicate match adds only a warning and leaves isValid unchanged, so the record can
        ' still pass.
        If InvoiceReconciliationService.SelectInvoiceByDuplicateMatchCriteria(DirectCast(target, Invoice)) > 0 Then
            invoice.ValidationErrors.Add(New MxEvent(MxEvent.EventType.Warning, String.Format("Import Record #{0}: A record with Vendor {1}, Store # {2}, Invoice # {3}, Invoice Date {4}, Gross Amount {5}, Net Amount {6} already exists.", invoice.RecordNumber, invoice.VendorName, invoice.StoreNumber, invoice.InvoiceNumber, invoice.InvoiceDate.ToString("dd-MMM-yyyy"), invoice.TotalAmountGross, invoice.TotalAmountNet)))
        End If

        ' For external invoices the vendor is not looked up, so VendorID and the line items are
        ' not checked.
        If Not _isExternal Then
            If invoice.VendorID = Long.MinValue Then
                isValid = False
                invoice.ValidationErrors.Add(New MxEvent(MxEvent.EventType.Error, String.Format("Import Record #{0}: VendorCode {1} does not exist", invoice.RecordNumber, invoice.VendorCode)))
            End If

            ' check items exist and check totals add
            If invoice.LineItems.Any() Then

                Dim invoiceNetTotal As Decimal = 0
                Dim invoiceTotal As Decimal = 0
                Dim invoiceTaxTotal As Decimal = 0

                ' Net adds Quantity times UnitPrice, tax adds TaxAmount, and gross is their sum.
                ' For example, lines of 2×5.00 with tax 1.00 and 1×3.00 with tax 0.30 give net
                ' 13.00, tax 1.30 and gross 14.30.
                For Each itemDetail In invoice.LineItems
                    invoiceNetTotal += itemDetail.Quantity * itemDetail.UnitPrice
                    invoiceTotal += itemDetail.Quantity * itemDetail.UnitPrice + itemDetail.TaxAmount
                    invoiceTaxTotal += itemDetail.TaxAmount

                    If itemDetail.ItemID = Long.MinValue Then
                        isValid = False
                        invoice.ValidationErrors.Add(New MxEvent(MxEvent.EventType.Error, String.Format("Import Record #{0}: Item for Vendor ID {1} with Vendor Item Code {2} does not exists.", invoice.RecordNumber, invoice.VendorID, itemDetail.VendorItemCode)))
                    End If
                Next

                ' The Decimal values are compared exactly, so any difference at all, even a
                ' rounding one, adds a warning.
                If invoice.TotalAmountTax <> invoiceTaxTotal Then

                    invoice.ValidationErrors.Add(New MxEvent(MxEvent.EventType.Warning, String.Format("Import Record #{0}: Tax total for invoice ({1}) does not match tax total for invoice items ({2}).",
                                                                                           invoice.RecordNumber, invoice.TotalAmountTax, invoiceTaxTotal)))
                End If

                If invoice.TotalAmountNet <> invoiceNetTotal Then

                    invoice.ValidationErrors.Add(New MxEvent(MxEvent.EventType.Warning, String.Format("Import Record #{0}: Total net for invoice ({1}) does not match total net for invoice items ({2}).",
                                                                                           invoice.RecordNumber, invoice.TotalAmountNet, invoiceNetTotal)))
                End If

                If invoice.TotalAmountGross <> invoiceTotal Then

                    invoice.ValidationErrors.Add(New MxEvent(MxEvent.EventType.Warning, String.Format("Import Record #{0}: Total gross for invoice ({1}) does not match total gross for invoice items ({2}).",
                                                                                           invoice.RecordNumber, invoice.TotalAmountGross, invoiceTotal)))
                End If
            End If
        End If

        ' Returns False only when a store, vendor or item error was added.
        Return isValid
    End Function

End Class
