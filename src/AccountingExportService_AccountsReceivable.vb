' Produces the accounts-receivable CSV from debtors-clearing records, writing two balancing rows
' per record. The wrapper draws an AR document number and file name first, and builds text only
' when both are set. The builder then writes the AR header followed by one row pair per record.
Imports MMS.Utilities
Imports Brinofen.BusinessObjects
Imports Brinofen.Data
Partial Public Class AccountingExportService

    ' FINANCE ONE Export - at RAC Accounts Clearing Export 
    Public Shared Function ExportstringFinanceOneAccountsReceivable(ByVal exportEntityID As Int64, ByVal accSystemID As Int64,
                                            ByVal startDate As Date, ByVal endDate As Date, ByVal entityList As String, ByRef fileName As String) As String

        Dim documentID As Long = 0
        fileName = ""
        Dim ret As String = ""
        ' documentID and fileName come back ByRef. The number decides whether the export runs and
        ' names the file, but it is not written into the rows.
        ExportStringFinanceOnceSetup_AccountsReceivable(exportEntityID, endDate, documentID, fileName)
        ' When setup gives no number or no name, the result stays "", and fileName keeps whatever
        ' setup assigned.
        If documentID > 0 And fileName <> "" Then
            ret = ExportstringGetFinanceOneAccountsReceivable(exportEntityID, accSystemID, startDate, endDate, entityList)
        End If
        Return ret
    End Function

    Public Shared Function ExportstringGetFinanceOneAccountsReceivable(ByVal exportEntityID As Int64, ByVal accSystemID As Int64,
                                            ByVal startDate As Date, ByVal endDate As Date, ByVal entityList As String) As String
        ' Passes entityID 0, so entityList does the filtering. With no records it logs and returns
        ' "" without a header.
        Dim exportList As AccountExportDebtorClearingList = DebtorsClearing_Reader(exportEntityID, accSystemID, startDate, endDate, 0, entityList)
        If exportList Is Nothing OrElse exportList.Count <= 0 Then
            MxLogger.LogError(MxLogger.LogCategory.Business, MxLogger.EventId.DbQueryReturnedNoValues, 0, "AccountingExportService: exportstringGetFinanceOneAccountsReceivable", Nothing, _
                        "No records to export for EntityID:[{0}] AccSystemID:[{1}] StartDate:[{2:yyyy-MMM-dd HH:mm:ss}] EndDate:[{3:yyyy-MMM-dd HH:mm:ss}]", exportEntityID, accSystemID, startDate, endDate)
            Return ""
        End If

        Dim sb As New System.Text.StringBuilder
        sb.Append(FinanceOneAccountsReceivableHeader)

        ' i becomes the DOCID column. Each record increments it once, so the first record is
        ' document 1, the second is document 2, and so on.
        Dim i As Integer = 0
        For Each AccountExport As Brinofen.BusinessObjects.AccountExportDebtorClearing In exportList
            Dim s As String
            s = ExportFinanceOneLineAccountsReceivable(i, AccountExport)
            sb.Append(s)
        Next
        ExportstringGetFinanceOneAccountsReceivable = sb.ToString
    End Function

    ''' <summary>
    ''' Writes two rows for one record. LINEID 1 posts sales less vouchers to the debtor account on
    ''' the RR ledger. LINEID 2 posts the negative of that to the GL debtor clearing account, built
    ''' from company, country, brand, HGOF and the clearing number. Example: sales 110 and voucher
    ''' 10 give rows of 100 and -100.
    ''' </summary>
    Private Shared Function ExportFinanceOneLineAccountsReceivable(ByRef i As Integer, ByVal AccountExport As Brinofen.BusinessObjects.AccountExportDebtorClearing) As String
        Dim accountLine As New System.Text.StringBuilder
        i = i + 1

        Dim saleMinusVoucher As Decimal
        saleMinusVoucher = AccountExport.Sales_Incl_GST_EXCL - AccountExport.Voucher

        ' Do...Loop While runs the body exactly twice, first with LINEID 1 and then with LINEID 2.
        Dim LINEID As Integer = 1
        Do
            accountLine.Append(i) ' DOCID
            accountLine.Append(comma)
            accountLine.Append(comma)  'DREF1 set as blank (for the moment)
            accountLine.Append(Format(AccountExport.transactionDate, "dd/MM/yyyy")) 'DDATE1
            accountLine.Append(comma)
            accountLine.Append(AR) ' DSOURCE
            accountLine.Append(comma)
            accountLine.Append(comma)
            accountLine.Append(DENTITYTYPE) ' DENTITYTYPE
            accountLine.Append(comma)
            accountLine.Append(LINEID) ' LINEID
            accountLine.Append(comma)

            If LINEID = 1 Then
                accountLine.Append(RR) ' LLDGCODE
            Else
                accountLine.Append(GL) ' LLDGCODE
            End If
            accountLine.Append(comma)

            If LINEID = 1 Then
                accountLine.Append(AccountExport.debtorAccountNumber) ' LACCNBR 
            Else
                accountLine.Append(AccountExport.eCompanyNumber)
                accountLine.Append(AccountExport.eCountryCode)
                accountLine.Append(AccountExport.eBrandID)
                accountLine.Append(HGOF)
                accountLine.Append(AccountExport.glDebtorClearingAccountNumber) ' LACCNBR 
            End If
            accountLine.Append(comma)

            accountLine.Append(LGSTTYPE_I) ' LGSTTYPE
            accountLine.Append(comma)
            accountLine.Append(NA) ' LGSTRATECODE
            accountLine.Append(comma)

            If LINEID = 1 Then
                accountLine.Append(saleMinusVoucher) ' LAMOUNT1
            Else
                accountLine.Append(saleMinusVoucher * -1) ' LAMOUNT1
            End If
            accountLine.Append(comma)

            accountLine.Append(DAILYSALENARRATIVE)  ' LNARR1
            accountLine.Append(Format(AccountExport.transactionDate, "dd/MM/yyyy")) ' LNARR1
            accountLine.Append(comma)

            accountLine.Append(LUSERFLD1) ' LUSERFLD1
            accountLine.Append(comma)
            accountLine.Append(LUSERFLD1) ' LUSERFLD2
            accountLine.Append(comma)

            accountLine.Append(LPRESCSTAT_N) ' LPRESCSTAT
            accountLine.Append(comma)
            accountLine.Append(BIMPNAME_AR) ' BIMPNAME
            accountLine.Append(comma)

            accountLine.Append(BSTATUS) ' BSTATUS
            accountLine.AppendLine()
            ' Advancing after the row makes the loop condition fail once the second row is
            ' written.
            LINEID += 1
        Loop While LINEID <= 2

        ExportFinanceOneLineAccountsReceivable = accountLine.ToString
    End Function
End Class
