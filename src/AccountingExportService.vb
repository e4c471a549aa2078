' Builds the general-ledger and accounts-receivable batch-import CSV text for the accounting
' export, and also runs simple DataSet queries over the same export data. Each *_Reader function
' opens a data reader from AccountingExportData, wraps it in a typed list and closes it again,
' returning Nothing when the exception policy swallows a failure. A GL export first calls
' ExportStringFinanceOnceSetup_GeneralLedger to draw a document number and a file name. It then
' passes that number and a ByRef line counter into section builders such as
' ExportStringGetFinanceOneGLByAccountCateringOther, which call ExportFinanceOneLine so that every
' row of one document shares DOCID and takes the next LINEID.
Imports MMS.Utilities
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling
Imports Brinofen.BusinessObjects
Imports Brinofen.Data
Imports Brinofen.Services.Interfaces
Partial Public Class AccountingExportService

    ''' <summary>
    ''' Fixed values written verbatim into CSV columns. comma is the field delimiter for the
    ''' hand-built AR rows, and separator joins the invoice number and the date in petty cash
    ''' narratives.
    ''' </summary>
    Private Const comma As String = ","
    Private Const separator As String = " - "
    Private Const GL As String = "GL"
    Private Const AR As String = "AR"
    Private Const RR As String = "RR"
    Private Const NA As String = "NA"
    Private Const BSTATUS As String = "A"
    Private Const DENTITYTYPE As String = "S"
    Private Const LNEDETAILTYPE As String = "L"
    Private Const LUSERFLD1 As String = "0"
    ''' <summary>
    ''' Each import name fills the BIMPNAME column of its row type and also prefixes the matching
    ''' export file name.
    ''' </summary>
    Private Const BIMPNAME_GL As String = "GLREIPCU"
    Private Const BIMPNAME_AR As String = "ARREIPCU"
    Private Const HGOF As String = "HGOF"
    Private Const LPRESCSTAT_N As String = "N"
    Private Const LGSTTYPE_I As String = "I"

    ''' <summary>
    ''' Prefixes for the LNARR1 narrative column. Each is followed directly by a date, or for petty
    ''' cash by the invoice number, separator and date.
    ''' </summary>
    Private Const DAILYSALENARRATIVE As String = "DAILY SALES - "
    Private Const PETTYCASHNARRATIVE As String = "PETTY CASH - Invoice #"
    Private Const TRANSFERNARRATIVE As String = "INTER-STORE TRANSFER - "
    Private Const CASHVARIANCENARRATIVE As String = "REGISTER ERRORS - "
    Private Const WEEKLYSTOCKTAKENARRATIVE As String = "INVENTORY AT - "


#Region "FinanceOne Accounting Export"
    ''' <summary>
    ''' The two lines that open the GL and AR files. The column lists must stay in step with
    ''' appendFormat and the AR row builder, which write their fields in exactly this order.
    ''' </summary>
    Private Const financeOneFirstLine As String = "FORMAT BATCH IMPORT , STANDARD 1.0"
    Private Const financeOneSecondLineGL As String = "DOCID, DREF1, DDATE1, DSOURCE, DPERIOD, DENTITYPE, LINEID, LNEDETAILTYPE, LLDGCODE, LACCNBR, LAMOUNT1, LNARR1, LUSERFLD1, BIMPNAME, BSTATUS"
    Private Const financeOneSecondLineAR As String = "DOCID, DREF1, DDATE1, DSOURCE, DPERIOD, DENTITYPE, LINEID, LLDGCODE, LACCNBR, LGSTTYPE, LGSTRATECODE, LAMOUNT1, LNARR1, LUSERFLD1, LUSERFLD2, LPRESCSTAT, BIMPNAME, BSTATUS"

    ''' <summary>
    ''' One GL row: {0} DOCID, blank DREF1, {1} DDATE1, literal GL source, blank DPERIOD, {2}
    ''' DENTITYPE, {3} LINEID, {4} LNEDETAILTYPE, literal GL ledger, then LACCNBR made by joining
    ''' {5} to {9} with no separators, {10} amount, {11}{12} narrative, then {13} to {15}. For
    ''' example, company "1", country "2", brand "3", cost centre HGOF and account "4000" give
    ''' LACCNBR "123HGOF4000".
    ''' </summary>
    Private Const appendFormat As String = "{0},,{1:dd/MM/yyyy},GL,,{2},{3},{4},GL,{5}{6}{7}{8}{9},{10},{11}{12:dd/MM/yyyy},{13},{14},{15}"
#End Region


    ''' <summary>
    ''' Returns the creditors rows for one entity and date range as a DataSet with the table
    ''' "tbAccountingExport", or Nothing when the result fails ServicesUtility.DataSetValid.
    ''' </summary>
    Public Shared Function GetCreditors(ByVal entityID As Long, ByVal startDate As Date, ByVal endDate As Date) As DataSet

        Dim dsResults As DataSet = Nothing
        Try
            dsResults = AccountingExportData.qryMMSAccountingExport_Creditors(entityID, startDate, endDate, "tbAccountingExport", Nothing, Nothing, 0, False)
        Catch ex As System.Exception
            ' HandleException returns True when the "Service Policy" wants the exception rethrown.
            ' Otherwise execution falls through with dsResults still Nothing, and the validity
            ' check below runs on that.
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        If ServicesUtility.DataSetValid(dsResults) Then
            GetCreditors = dsResults
        Else
            GetCreditors = Nothing
        End If

    End Function


    ''' <summary>
    ''' Same query-then-validate pattern as GetCreditors, applied to the sales query.
    ''' </summary>
    Public Shared Function GetSales(ByVal entityID As Long, ByVal startDate As Date, ByVal endDate As Date) As DataSet

        Dim dsResults As DataSet = Nothing
        Try
            dsResults = AccountingExportData.qryMMSAccountingExport_Sales(entityID, startDate, endDate, "tbAccountingExport", Nothing, Nothing, 0, False)
        Catch ex As System.Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        If ServicesUtility.DataSetValid(dsResults) Then
            GetSales = dsResults
        Else
            GetSales = Nothing
        End If

    End Function



    ''' <summary>
    ''' Loads the rows for the daily-sales GL section. The list is built while the reader is open,
    ''' and the reader is closed on leaving the Using block. If the policy swallows an exception,
    ''' the preset Nothing is returned, and the caller treats that as no records.
    ''' </summary>
    Public Shared Function ByAccountCateringOther_Reader(ByVal exportEntityID As Int64, ByVal accSystemID As Int64, ByVal startDate As Date, ByVal endDate As Date, ByVal entityID As Int64, ByVal entityList As String) As AccountExportList
        ByAccountCateringOther_Reader = Nothing
        Try
            Using reader As IDataReader = AccountingExportData.qryMMSAccountExport_ByAccountCateringOther_Reader(exportEntityID, accSystemID, startDate, endDate, entityID, entityList, Nothing)
                ByAccountCateringOther_Reader = New AccountExportList(reader)
            End Using
        Catch ex As System.Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
    End Function

    ''' <summary>
    ''' Same reader-to-list pattern for company transfers, filtered by the single entityID with no
    ''' entity list.
    ''' </summary>
    Public Shared Function CompanyTransfer_Reader(ByVal exportEntityID As Int64, ByVal accSystemID As Int64, ByVal startDate As Date, ByVal endDate As Date, ByVal entityID As Int64) As AccountExportTransferList
        CompanyTransfer_Reader = Nothing
        Try
            Using reader As IDataReader = AccountingExportData.qryMMSAccountExport_CompanyTransfer_Reader(exportEntityID, accSystemID, startDate, endDate, entityID, Nothing)
                CompanyTransfer_Reader = New AccountExportTransferList(reader)
            End Using
        Catch ex As System.Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
    End Function

    ''' <summary>
    ''' Franchisee-transfer variant of the same pattern, again filtered by entityID only.
    ''' </summary>
    Public Shared Function FranchiseeTransfer_Reader(ByVal exportEntityID As Int64, ByVal accSystemID As Int64, ByVal startDate As Date, ByVal endDate As Date, ByVal entityID As Int64) As AccountExportTransferFranchiseeList
        FranchiseeTransfer_Reader = Nothing
        Try
            Using reader As IDataReader = AccountingExportData.qryMMSAccountExport_FranchiseeTransfer_Reader(exportEntityID, accSystemID, startDate, endDate, entityID, Nothing)
                FranchiseeTransfer_Reader = New AccountExportTransferFranchiseeList(reader)
            End Using
        Catch ex As System.Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
    End Function

    ''' <summary>
    ''' Debtors-clearing rows that drive the AR export, filtered by entityID and entityList.
    ''' </summary>
    Public Shared Function DebtorsClearing_Reader(ByVal exportEntityID As Int64, ByVal accSystemID As Int64, ByVal startDate As Date, ByVal endDate As Date, ByVal entityID As Int64, ByVal entityList As String) As AccountExportDebtorClearingList
        DebtorsClearing_Reader = Nothing
        Try
            Using reader As IDataReader = AccountingExportData.qryMMSAccountExport_DebtorsClearing_Reader(exportEntityID, accSystemID, startDate, endDate, entityID, entityList, Nothing)
                DebtorsClearing_Reader = New AccountExportDebtorClearingList(reader)
            End Using
        Catch ex As System.Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
    End Function

    ''' <summary>
    ''' Cash variance rows used by the register-errors GL section.
    ''' </summary>
    Public Shared Function CashVariance_Reader(ByVal exportEntityID As Int64, ByVal accSystemID As Int64, ByVal startDate As Date, ByVal endDate As Date, ByVal entityID As Int64, ByVal entityList As String) As AccountExportCashVarianceList
        CashVariance_Reader = Nothing
        Try
            Using reader As IDataReader = AccountingExportData.qryMMSAccountExport_CashVariance_Reader(exportEntityID, accSystemID, startDate, endDate, entityID, entityList, Nothing)
                CashVariance_Reader = New AccountExportCashVarianceList(reader)
            End Using
        Catch ex As System.Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
    End Function

    ''' <summary>
    ''' Weekly stocktake rows. The inventory export calls this once per store, passing that store as
    ''' entityID.
    ''' </summary>
    Public Shared Function WeeklyStockTake_Reader(ByVal exportEntityID As Int64, ByVal accSystemID As Int64, ByVal startDate As Date, ByVal endDate As Date, ByVal entityID As Int64) As AccountExportWeeklyStocktakeList
        WeeklyStockTake_Reader = Nothing
        Try
            Using reader As IDataReader = AccountingExportData.qryMMSAccountExport_WeeklyStockTake_Reader(exportEntityID, accSystemID, startDate, endDate, entityID, Nothing)
                WeeklyStockTake_Reader = New AccountExportWeeklyStocktakeList(reader)
            End Using
        Catch ex As System.Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
    End Function

    ''' <summary>
    ''' Petty cash rows for the entity list and period, used by the petty cash GL section.
    ''' </summary>
    Public Shared Function PettyCash_Reader(ByVal exportEntityID As Int64, ByVal accSystemID As Int64, ByVal startDate As Date, ByVal endDate As Date, ByVal entityID As Int64, ByVal entityList As String) As AccountExportPettyCashList
        PettyCash_Reader = Nothing
        Try
            Using reader As IDataReader = AccountingExportData.qryMMSAccountExport_ReconciledPettyCashForEntityList_Reader(exportEntityID, accSystemID, startDate, endDate, entityID, entityList, Nothing)
                PettyCash_Reader = New AccountExportPettyCashList(reader)
            End Using
        Catch ex As System.Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
    End Function

    ''' <summary>
    ''' Draws the next number from the "FinanceOneExportGL" counter and builds the GL file name from
    ''' it. Every call uses up a number, even when the export later finds no rows. Callers go on
    ''' only when documentID &gt; 0 and FileName is non-empty.
    ''' </summary>
    Public Shared Sub ExportStringFinanceOnceSetup_GeneralLedger(ByVal exportEntityID As Int64, ByVal endDate As DateTime,
                                                                ByRef documentID As Int64, ByRef FileName As String)

        documentID = TakeANumberService.InsertAndUpdate(exportEntityID, "FinanceOneExportGL", Nothing)

        FileName = SetExportFileName_GeneralLedger(exportEntityID, documentID, endDate)

    End Sub
    ''' <summary>
    ''' AR counterpart of the GL setup, using the "FinanceOneExportAR" counter and the AR file name.
    ''' </summary>
    Public Shared Sub ExportStringFinanceOnceSetup_AccountsReceivable(ByVal exportEntityID As Int64, ByVal endDate As DateTime,
                                                                ByRef documentID As Int64, ByRef FileName As String)

        documentID = TakeANumberService.InsertAndUpdate(exportEntityID, "FinanceOneExportAR", Nothing)

        FileName = SetExportFileName_AccountsReceivable(exportEntityID, documentID, endDate)

    End Sub

    ''' <summary>
    ''' Writes the daily-sales GL rows for every record in entityList. It passes entityID 0, so the
    ''' list alone filters. It logs and returns "" when nothing is found. i is the caller's running
    ''' LINEID and is advanced once per row, so later sections in the same document continue the
    ''' numbering.
    ''' </summary>
    Public Shared Function ExportStringGetFinanceOneGLByAccountCateringOther(ByVal exportEntityID As Int64, ByVal accSystemID As Int64,
                                                ByVal startDate As Date, ByVal endDate As Date, ByVal entityList As String, ByVal documentID As Int64,
                                                ByRef i As Integer) As String

        Dim exportList As AccountExportList = ByAccountCateringOther_Reader(exportEntityID, accSystemID, startDate, endDate, 0, entityList)
        If exportList Is Nothing OrElse exportList.Count <= 0 Then
            MxLogger.LogError(MxLogger.LogCategory.Business, MxLogger.EventId.DbQueryReturnedNoValues, 0, "AccountingExportService: exportFinanceOneByByAccountCateringOther_Reader", Nothing,
                        "No records to export for EntityID:[{0}] AccSystemID:[{1}] StartDate:[{2:yyyy-MMM-dd HH:mm:ss}] EndDate:[{3:yyyy-MMM-dd HH:mm:ss}]", exportEntityID, accSystemID, startDate, endDate)

            Return ""
        End If

        Dim sb As New System.Text.StringBuilder
        Dim saleMinusGSTVoucher As Decimal

        For Each AccountExport As Brinofen.BusinessObjects.AccountExport In exportList
            Dim s As String
            ' AccountTransaction 1 posts sales less vouchers to the debtor clearing account with
            ' cost centre HGOF. Any other value posts the same amount to cash clearing, with the
            ' state code in the cost-centre slot.
            If AccountExport.AccountTransaction = 1 Then
                s = ExportFinanceOneLine(documentID, i, AccountExport, AccountExport.glDebtorClearingAccountNumber, AccountExport.Sales_Incl_GST_EXCL - AccountExport.Voucher, HGOF)
                sb.Append(s)
            Else
                s = ExportFinanceOneLine(documentID, i, AccountExport, AccountExport.glCashClearingAccountNumber, AccountExport.Sales_Incl_GST_EXCL - AccountExport.Voucher, AccountExport.eStateCode)
                sb.Append(s)
            End If

            ' The discount row is skipped when the discount is zero. The sales amount below still
            ' adds Discount, so each record balances either way.
            If AccountExport.Discount <> 0 Then
                s = ExportFinanceOneLine(documentID, i, AccountExport, AccountExport.glDiscountAccountNumber, AccountExport.Discount, AccountExport.eCostCenter)
                sb.Append(s)
            End If

            ' GST is posted as a negative amount, a credit.
            s = ExportFinanceOneLine(documentID, i, AccountExport, AccountExport.glGSTAccountNumber, AccountExport.GSTAmount * -1, HGOF)
            sb.Append(s)

            ' The voucher value goes to the unredeemed-voucher account as a positive amount and
            ' comes back out of sales-voucher as a negative amount, so the pair nets to zero.
            If AccountExport.Voucher <> 0 Then
                s = ExportFinanceOneLine(documentID, i, AccountExport, AccountExport.glUnRedeemedVoucherAccountNumber, AccountExport.Voucher, HGOF)
                sb.Append(s)
                s = ExportFinanceOneLine(documentID, i, AccountExport, AccountExport.glSalesVoucherAccountNumber, AccountExport.Voucher * -1, AccountExport.eCostCenter)
                sb.Append(s)
            End If

            ' The sales row takes whatever amount balances the record. Example: sales 110,
            ' discount 0, GST 10, voucher 10 give clearing 100, GST -10, unredeemed 10, sales
            ' voucher -10, and sales -(110+0-10-10) = -90, and the five rows sum to zero. Each
            ' record writes three to six rows.
            saleMinusGSTVoucher = AccountExport.Sales_Incl_GST_EXCL + AccountExport.Discount - AccountExport.GSTAmount - AccountExport.Voucher

            ' Any InOutDel value other than 5 uses the default sales account.
            If AccountExport.InOutDel = 5 Then 'Catering
                s = ExportFinanceOneLine(documentID, i, AccountExport, AccountExport.glSalesCateringAccountNumber, saleMinusGSTVoucher * -1, AccountExport.eCostCenter)
                sb.Append(s)
            Else ' OutDoor, Indoor, Delivery, Open Desk
                s = ExportFinanceOneLine(documentID, i, AccountExport, AccountExport.glSalesDefaultAccountNumber, saleMinusGSTVoucher * -1, AccountExport.eCostCenter)
                sb.Append(s)
            End If

        Next
        ExportStringGetFinanceOneGLByAccountCateringOther = sb.ToString

    End Function

    ''' <summary>
    ''' Formats one GL row with appendFormat and a trailing newline. It increments i before
    ''' formatting, so the first row gets LINEID 1 when the caller starts i at 0. The narrative is
    ''' the daily-sales prefix plus the transaction date as dd/MM/yyyy, and BIMPNAME is the GL
    ''' import name.
    ''' </summary>
    Private Shared Function ExportFinanceOneLine(ByVal documentID As Int64, ByRef i As Integer, ByVal AccountExport As Brinofen.BusinessObjects.AccountExport,
                                                ByVal accountNumber As String, ByVal exportAmount As Decimal, ByVal costCenter As String) As String
        Dim accountLine As New System.Text.StringBuilder
        i = i + 1
        accountLine.AppendFormat(appendFormat, documentID, AccountExport.TransactionDate, DENTITYTYPE, i, LNEDETAILTYPE, AccountExport.eCompanyNumber,
                                    AccountExport.eCountryCode, AccountExport.eBrandID, costCenter, accountNumber, exportAmount, DAILYSALENARRATIVE, AccountExport.TransactionDate,
                                    LUSERFLD1, BIMPNAME_GL, BSTATUS)
        accountLine.AppendLine()
        ExportFinanceOneLine = accountLine.ToString
    End Function


    ''' <summary>
    ''' Builds "&lt;GL import name&gt;-&lt;exportEntityID&gt;-&lt;documentID&gt;-&lt;endDate as
    ''' dd-MMM-yyyy&gt;.csv". For example, exportEntityID 7 and documentID 42 give a name starting
    ''' "GLREIPCU-7-42-". The month abbreviation comes from Format under the current culture.
    ''' </summary>
    Public Shared Function SetExportFileName_GeneralLedger(ByVal exportEntityID As Int64, ByVal documentID As Int64, ByVal endDate As DateTime) As String
        Dim sb As New System.Text.StringBuilder
        sb.Append(BIMPNAME_GL)
        sb.Append("-") : sb.Append(exportEntityID)
        sb.Append("-") : sb.Append(documentID)
        sb.Append("-") : sb.Append(Format(endDate, "dd-MMM-yyyy"))
        sb.Append(".csv")
        SetExportFileName_GeneralLedger = sb.ToString
    End Function
    ''' <summary>
    ''' Same shape as the GL name but with the AR import name, so GL and AR files differ in prefix
    ''' and counter.
    ''' </summary>
    Public Shared Function SetExportFileName_AccountsReceivable(ByVal exportEntityID As Int64, ByVal documentID As Int64, ByVal endDate As DateTime) As String
        Dim sb As New System.Text.StringBuilder
        sb.Append(BIMPNAME_AR)
        sb.Append("-") : sb.Append(exportEntityID)
        sb.Append("-") : sb.Append(documentID)
        sb.Append("-") : sb.Append(Format(endDate, "dd-MMM-yyyy"))
        sb.Append(".csv")
        SetExportFileName_AccountsReceivable = sb.ToString
    End Function
End Class
