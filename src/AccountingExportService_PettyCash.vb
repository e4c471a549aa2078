' Builds the petty cash GL section, writing three balancing rows per record, or two when the
' record has no GST. The stand-alone export draws its own GL document and adds the header and rows
' only when rows exist. The section builder is also used by ExportstringFinanceOneGeneralLedger
' with a shared document number and counter.
Imports MMS.Utilities
Imports Brinofen.BusinessObjects
Imports Brinofen.Data
Partial Public Class AccountingExportService

    Public Shared Function ExportstringFinanceOnePettyCash(ByVal exportEntityID As Int64, ByVal accSystemID As Int64,
                                            ByVal startDate As Date, ByVal endDate As Date, ByVal entityList As String, ByRef fileName As String) As String

        Dim documentID As Long = 0
        fileName = ""
        Dim ret As String = ""
        Dim i As Integer = 0
        Dim sb As New System.Text.StringBuilder
        sb.Length = 0
        ExportStringFinanceOnceSetup_GeneralLedger(exportEntityID, endDate, documentID, fileName)
        If documentID > 0 And fileName <> "" Then
            ret = ExportstringGetFinanceOnePettyCash(exportEntityID, accSystemID, startDate, endDate, entityList, documentID, i)
            ' With no petty cash rows, the result is "" even though a document number and a file
            ' name were drawn.
            If ret <> "" Then
                sb.Append(FinanceOneGeneralLedgerHeader)
                sb.Append(ret)
            End If
        End If

        ExportstringFinanceOnePettyCash = sb.ToString
    End Function

    ''' <summary>
    ''' Writes rows for every petty cash record in entityList, continuing the caller's LINEID
    ''' counter i.
    ''' </summary>
    Public Shared Function ExportstringGetFinanceOnePettyCash(ByVal exportEntityID As Int64, ByVal accSystemID As Int64,
                                            ByVal startDate As Date, ByVal endDate As Date, ByVal entityList As String,
                                            ByVal documentID As Int64, ByRef i As Integer) As String
        Dim exportList As AccountExportPettyCashList = PettyCash_Reader(exportEntityID, accSystemID, startDate, endDate, 0, entityList)
        If exportList Is Nothing OrElse exportList.Count <= 0 Then
            MxLogger.LogError(MxLogger.LogCategory.Business, MxLogger.EventId.DbQueryReturnedNoValues, 0, "AccountingExportService: exportstringGetFinanceOnePettyCash", Nothing, _
                        "No records to export for EntityID:[{0}] AccSystemID:[{1}] StartDate:[{2:yyyy-MMM-dd HH:mm:ss}] EndDate:[{3:yyyy-MMM-dd HH:mm:ss}]", exportEntityID, accSystemID, startDate, endDate)

            Return ""
        End If

        Dim sb As New System.Text.StringBuilder
        Dim s As String = ""

        For Each AccountExport As Brinofen.BusinessObjects.AccountExportPettyCash In exportList
            ' Expense row: the total less GST, posted to the petty cash account under the entity
            ' cost centre. Example: total 55 and GST 5 give expense 50, GST 5 and clearing -55,
            ' which sum to zero.
            s = ExportFinanceOneLinePettyCash(documentID, i, AccountExport, AccountExport.PettyCashAccountNumber, AccountExport.PettyCashTotalAmount - AccountExport.PettyCashGST, AccountExport.eCostCenter)
            sb.Append(s)

            ' The GST row is written only when GST is nonzero. Without it the record still
            ' balances, because the expense then equals the total.
            If AccountExport.PettyCashGST <> 0 Then
                s = ExportFinanceOneLinePettyCash(documentID, i, AccountExport, AccountExport.glPettyCashGSTAccountNumber, AccountExport.PettyCashGST, HGOF)
                sb.Append(s)
            End If

            ' The clearing row credits the full total, with the state code in the cost-centre
            ' slot.
            s = ExportFinanceOneLinePettyCash(documentID, i, AccountExport, AccountExport.glPettyCashClearingAccountNumber, AccountExport.PettyCashTotalAmount * -1, AccountExport.eStateCode)
            sb.Append(s)

        Next

        ExportstringGetFinanceOnePettyCash = sb.ToString

    End Function

    ''' <summary>
    ''' Same columns as appendFormat, but with its own format string so the narrative can carry the
    ''' invoice number and separator. For example, invoice 123 gives "PETTY CASH - Invoice #123 - "
    ''' followed by the date as dd/MM/yyyy. Both DDATE1 and the narrative use the petty cash
    ''' transaction date.
    ''' </summary>
    Private Shared Function ExportFinanceOneLinePettyCash(ByVal documentID As Int64, ByRef i As Integer, ByVal AccountExport As Brinofen.BusinessObjects.AccountExportPettyCash, 
                                                ByVal accountNumber As String, ByVal exportAmount As Decimal, ByVal costCenter As String) As String
        Dim accountLine As New System.Text.StringBuilder
        i = i + 1
        accountLine.AppendFormat("{0},,{1:dd/MM/yyyy},GL,,{2},{3},{4},GL,{5}{6}{7}{8}{9},{10},{11}{12}{13}{14:dd/MM/yyyy},{15},{16},{17}", documentID, AccountExport.PettyCashTransactionDate, DENTITYTYPE, i, LNEDETAILTYPE, AccountExport.eCompanyNumber,
                                    AccountExport.eCountryCode, AccountExport.eBrandID, costCenter, accountNumber, exportAmount, PETTYCASHNARRATIVE, AccountExport.PettyCashInvoiceNumber, separator, AccountExport.PettyCashTransactionDate,
                                    LUSERFLD1, BIMPNAME_GL, BSTATUS)
        accountLine.AppendLine()

        ExportFinanceOneLinePettyCash = accountLine.ToString

    End Function
End Class
