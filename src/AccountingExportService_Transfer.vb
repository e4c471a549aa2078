Imports MMS.Utilities
Imports Brinofen.BusinessObjects
Partial Public Class AccountingExportService

    ''' <summary>
    ''' Rows with a zero TransferCost are skipped, and every other record adds two lines. Returns ""
    ''' and logs when the reader gives nothing.
    ''' </summary>
    Public Shared Function ExportstringGetFinanceOneStoreTransfer(ByVal exportEntityID As Int64, ByVal accSystemID As Int64, ByVal startDate As Date, ByVal endDate As Date, ByVal entityID As Int64,
                                            ByVal documentID As Int64, ByRef i As Integer) As String
        ' Both exportEntityID and entityID go to the reader, but the log message below reports
        ' only exportEntityID as EntityID.
        Dim exportList As AccountExportTransferList = CompanyTransfer_Reader(exportEntityID, accSystemID, startDate, endDate, entityID)
        ' A Nothing list and an empty list are handled the same way, and i is left exactly as the
        ' caller passed it.
        If exportList Is Nothing OrElse exportList.Count <= 0 Then
            MxLogger.LogError(MxLogger.LogCategory.Business, MxLogger.EventId.DbQueryReturnedNoValues, 0, "AccountingExportService: exportstringGetFinanceOneStoreTransfer", Nothing,
                        "No records to export for EntityID:[{0}] AccSystemID:[{1}] StartDate:[{2:yyyy-MMM-dd HH:mm:ss}] EndDate:[{3:yyyy-MMM-dd HH:mm:ss}]", exportEntityID, accSystemID, startDate, endDate)

            Return ""
        End If

        Dim sb As New System.Text.StringBuilder
        Dim s As String
        For Each AccountExport As Brinofen.BusinessObjects.AccountExportTransfer In exportList
            ' Only a cost of exactly zero is skipped, and skipped rows do not advance i. A
            ' negative cost still produces lines, with both signs reversed.
            If AccountExport.TransferCost <> 0 Then
                s = ExportFinanceOneLineCompanyTransfer(documentID, i, AccountExport)
                sb.Append(s)
            End If
        Next

        ' Each record's text already ends with a line break, so this result can be joined directly
        ' after other exports. If every row had a zero cost, this returns "" without writing the
        ' log entry above.
        ExportstringGetFinanceOneStoreTransfer = sb.ToString
    End Function

    ''' <summary>
    ''' Same as the store transfer, but each record adds three lines.
    ''' </summary>
    Public Shared Function ExportstringGetFinanceOneFranchiseeTransfer(ByVal exportEntityID As Int64, ByVal accSystemID As Int64, ByVal startDate As Date, ByVal endDate As Date, ByVal entityID As Int64,
                                            ByVal documentID As Int64, ByRef i As Integer) As String
        ' Takes the same inputs as the store reader but returns franchisee records, which also
        ' carry a state code and separate debit, credit and tax accounts.
        Dim exportList As AccountExportTransferFranchiseeList = FranchiseeTransfer_Reader(exportEntityID, accSystemID, startDate, endDate, entityID)
        If exportList Is Nothing OrElse exportList.Count <= 0 Then
            MxLogger.LogError(MxLogger.LogCategory.Business, MxLogger.EventId.DbQueryReturnedNoValues, 0, "AccountingExportService: exportstringGetFinanceOneFranchiseeTransfer", Nothing,
                        "No records to export for EntityID:[{0}] AccSystemID:[{1}] StartDate:[{2:yyyy-MMM-dd HH:mm:ss}] EndDate:[{3:yyyy-MMM-dd HH:mm:ss}]", exportEntityID, accSystemID, startDate, endDate)

            Return ""
        End If

        Dim sb As New System.Text.StringBuilder
        Dim s As String
        For Each AccountExport As Brinofen.BusinessObjects.AccountExportTransferFranchisee In exportList
            If AccountExport.TransferCost <> 0 Then
                s = ExportFinanceOneLineFranchiseeTransfer(documentID, i, AccountExport)
                sb.Append(s)
            End If
        Next

        ExportstringGetFinanceOneFranchiseeTransfer = sb.ToString
    End Function

    ''' <summary>
    ''' Both lines are dated receiveDate. The receiving store gets +TransferCost and the sending
    ''' store gets -TransferCost, so the pair nets to zero. Each side uses its own company, country,
    ''' brand and cost centre.
    ''' </summary>
    Private Shared Function ExportFinanceOneLineCompanyTransfer(ByVal documentID As Int64, ByRef i As Integer, ByVal AccountExport As Brinofen.BusinessObjects.AccountExportTransfer) As String
        ' Lines are built in a local buffer and returned as one string, and the only effect
        ' outside this method is the change to i.
        Dim accountLine As New System.Text.StringBuilder

        'receiving store
        i = i + 1
        ' The arguments must keep the placeholder order of the shared appendFormat string.
        ' receiveDate fills both the second slot and the slot after the narrative, and i, raised
        ' just above, is this line's number.
        accountLine.AppendFormat(appendFormat, documentID, AccountExport.receiveDate, DENTITYTYPE, i, LNEDETAILTYPE, AccountExport.To_eCompanyNumber,
                                    AccountExport.To_eCountryCode, AccountExport.To_eBrandID, AccountExport.To_eCostCenter, AccountExport.To_glCompanyTransferAccountNumber, AccountExport.TransferCost, TRANSFERNARRATIVE, AccountExport.receiveDate,
                                    LUSERFLD1, BIMPNAME_GL, BSTATUS)
        accountLine.AppendLine()

        'sending store
        i = i + 1
        ' This uses the same i sequence, so the sending line always comes one number after the
        ' receiving line. Example: i enters as 5, the receiving line is 6, the sending line is 7,
        ' and i leaves as 7.
        accountLine.AppendFormat(appendFormat, documentID, AccountExport.receiveDate, DENTITYTYPE, i, LNEDETAILTYPE, AccountExport.from_eCompanyNumber,
                                    AccountExport.from_eCountryCode, AccountExport.from_eBrandID, AccountExport.from_eCostCenter, AccountExport.from_glCompanyTransferAccountNumber, AccountExport.TransferCost * -1, TRANSFERNARRATIVE, AccountExport.receiveDate,
                                    LUSERFLD1, BIMPNAME_GL, BSTATUS)
        accountLine.AppendLine()
        ExportFinanceOneLineCompanyTransfer = accountLine.ToString
    End Function

    ''' <summary>
    ''' Writes three lines per record, each taking the next value of i, in the order sending debit,
    ''' receiving credit, receiving tax credit.
    ''' </summary>
    Private Shared Function ExportFinanceOneLineFranchiseeTransfer(ByVal documentID As Int64, ByRef i As Integer, ByVal AccountExport As Brinofen.BusinessObjects.AccountExportTransferFranchisee) As String
        Dim accountLine As New System.Text.StringBuilder
        ' Tax is a flat 10% of the cost. Example: TransferCost 200 gives tax 20, a sending debit
        ' of 220, a receiving credit of -200 and a tax credit of -20, summing to zero.
        Dim taxAmount As Decimal = AccountExport.TransferCost * 0.1D

        'sending store debit including tax
        i = i + 1
        ' The sending line's segment uses from_eStateCode, while both receiving lines use
        ' To_eCostCenter.
        accountLine.AppendFormat(appendFormat, documentID, AccountExport.receiveDate, DENTITYTYPE, i, LNEDETAILTYPE, AccountExport.from_eCompanyNumber,
                                    AccountExport.from_eCountryCode, AccountExport.from_eBrandID, AccountExport.from_eStateCode, AccountExport.from_glFranchiseeTransferDrAccountNumber, AccountExport.TransferCost + taxAmount, TRANSFERNARRATIVE, AccountExport.receiveDate,
                                    LUSERFLD1, BIMPNAME_GL, BSTATUS)
        accountLine.AppendLine()

        'receiving store credit
        i = i + 1
        ' The credit is the cost without tax, and the tax portion is posted on its own line
        ' against the tax account below.
        accountLine.AppendFormat(appendFormat, documentID, AccountExport.receiveDate, DENTITYTYPE, i, LNEDETAILTYPE, AccountExport.To_eCompanyNumber,
                                    AccountExport.To_eCountryCode, AccountExport.To_eBrandID, AccountExport.To_eCostCenter, AccountExport.To_glFranchiseeTransferCrAccountNumber, AccountExport.TransferCost * -1, TRANSFERNARRATIVE, AccountExport.receiveDate,
                                    LUSERFLD1, BIMPNAME_GL, BSTATUS)
        accountLine.AppendLine()

        'receiving store tax credit
        i = i + 1
        ' Negating the tax makes this line cancel the tax part of the sending debit, while the
        ' line above cancels the cost part.
        accountLine.AppendFormat(appendFormat, documentID, AccountExport.receiveDate, DENTITYTYPE, i, LNEDETAILTYPE, AccountExport.To_eCompanyNumber,
                                    AccountExport.To_eCountryCode, AccountExport.To_eBrandID, AccountExport.To_eCostCenter, AccountExport.To_glFranchiseeTransferTaxAccountNumber, taxAmount * -1, TRANSFERNARRATIVE, AccountExport.receiveDate,
                                    LUSERFLD1, BIMPNAME_GL, BSTATUS)
        accountLine.AppendLine()
        ' Example: i enters as 7, the three lines are numbered 8, 9 and 10, and i leaves as 10 for
        ' the next record.
        ExportFinanceOneLineFranchiseeTransfer = accountLine.ToString
    End Function
End Class
